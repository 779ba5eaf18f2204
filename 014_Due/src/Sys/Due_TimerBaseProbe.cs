using System;
using System.Collections;
using System.Threading;
using Due.Events;

namespace Due.Sys
{
    /// <summary>
    /// A probe executed on demand or every <see cref="Interval"/> once started
    /// </summary>
    public abstract class Due_TimerBaseProbe : Due_IProbe, Due_IStartable, Due_IStoppable
    {
        private Timer _timer;

        protected Due_TimerBaseProbe(string id, Hashtable parameters, TimeSpan interval)
        {
            Id = id;
            Parameters = parameters;
            Interval = interval;
        }

        public event EventHandler<Due_EventArgs> Executing;

        public event EventHandler<Due_ProbeResult> Executed;

        public string Id { get; set; }

        public Hashtable Parameters { get; private set; }

        public TimeSpan Interval { get; private set; }

        /// <summary>
        /// Measures once and raises the events
        /// </summary>
        public void Execute(Hashtable parameters)
        {
            if (Executing != null)
                Executing(this, new Due_EventArgs(parameters));

            Due_ProbeResult result = OnExecute(parameters);

            if (Executed != null)
                Executed(this, result);
        }

        public void Start()
        {
            Stop();
            _timer = new Timer(delegate { Execute(Parameters); }, null, TimeSpan.Zero, Interval);
        }

        public void Stop()
        {
            if (_timer != null)
            {
                _timer.Dispose();
                _timer = null;
            }
        }

        protected abstract Due_ProbeResult OnExecute(Hashtable parameters);
    }
}

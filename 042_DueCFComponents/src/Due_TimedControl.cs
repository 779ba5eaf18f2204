/*
 * Base for controls that refresh themselves on a Windows Forms timer. Each tick counts up
 * TimerTicksCount and calls SetupGui, which runs the subclass's ExecuteSetupGui and falls back to
 * ExecuteSetupGuiNoData when that throws. The timer starts disabled at a 2000 ms interval, so a
 * subclass or host must call Start, or set Visible or Enabled to true, before any refresh happens.
 * Design mode and disposal stop the work, and an ObjectDisposedException during a refresh stops
 * the timer.
 */
using System;
using System.Security.Cryptography;
using System.Diagnostics;
using Due.Sys;
using Due.Utils;
using System.Windows.Forms;
using log4net;

namespace Due.CF.Components
{
    public abstract class Due_TimedControl : UserControl, Due_IStartable, Due_IStoppable
    {

        private Timer _timer = new Timer();
        ILog _log = LogManager.GetLogger(typeof(Due_TimedControl));

        public Due_TimedControl()
        {
            TimerTicksCount = 0;
            RenderTimerTicksSymbol = false;
            _timer.Enabled = false;
            _timer.Interval = 2000;
            _timer.Tick += new EventHandler(timer1_Tick);
        }

        public int Interval
        {
            get { return _timer.Interval; }
            set { _timer.Interval = value; }
        }
        public int TimerTicksCount { get; private set; }

        /// <summary>
        /// Alternates between "+" on odd tick counts and "-" on even ones, giving a visible blink
        /// on each refresh.
        /// </summary>
        public string TimerTicksSymbol
        {
            get
            {
                if (TimerTicksCount % 2 != 0)
                {
                    return "+";
                }
                return "-";
            }
        }
        /// <summary>
        /// Renderizza un simbolo "+" oppure "-" in modo da notificare un refresh periodico
        /// </summary>
        public bool RenderTimerTicksSymbol { get; set; }

        public void Start()
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            if (IsDisposed)
            {
                return;
            }
            // Exceptions from enabling the timer are swallowed, so Start never throws to the
            // caller.
            try
            {
                _timer.Enabled = true;
            }
            catch
            {
            }
        }

        public void Stop()
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            try
            {
                _timer.Enabled = false;
            }
            catch
            {
            }
        }

        /// <summary>
        /// These hide the base members, so the timer is started or stopped only when Visible or
        /// Enabled is set through this type, and the timer changes before the base property does.
        /// </summary>
        public new bool Visible
        {
            get { return base.Visible; }
            set
            {
                if (value)
                {
                    Start();
                }
                else
                {
                    Stop();
                }
                base.Visible = value;
            }
        }

        public new bool Enabled
        {
            get { return base.Enabled; }
            set
            {
                if (value)
                {
                    Start();
                }
                else
                {
                    Stop();
                }
                base.Enabled = value;
            }
        }

        protected abstract void ExecuteSetupGui();

        protected abstract void ExecuteSetupGuiNoData();

        /// <summary>
        /// Public entry point for one refresh, also called by each tick. A failure in the data path
        /// shows the no-data state instead, and a failure there too is swallowed.
        /// </summary>
        public void SetupGui()
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            try
            {
                if (!IsDisposed) { ExecuteSetupGui(); }

            }
            catch (Exception ex)
            {
                // A disposed object means the control is being torn down, so further ticks are
                // stopped.
                if (ex is ObjectDisposedException)
                {
                    Stop();
                }
                try
                {
                    if (!IsDisposed) { ExecuteSetupGuiNoData(); }
                }
                catch (Exception exNoData)
                {
                    if (exNoData is ObjectDisposedException)
                    {
                        Stop();
                    }
                }
            }
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            // Drops a tick that was already queued when Stop disabled the timer.
            if (_timer.Enabled == false)
            {
                return;
            }
            // Counted before the refresh, so the tick symbol flips even when the refresh fails.
            TimerTicksCount += 1;
            try
            {
                if (!IsDisposed)
                {
                    SetupGui();
                }
                else
                {
                    Stop();
                }

            }
            catch (Exception ex)
            {
                if (ex is ObjectDisposedException)
                {
                    Stop();
                }
                // Other failures are only logged at debug level, and the timer keeps running.
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("timer1_Tick" + ex, ex);
                }
            }
        }

    }
}

/*
 * Runs named periodic timers and dispatches each tick to the callbacks registered under the same
 * key. Every timer is created with OnTimer as its callback and its key as state. On each tick,
 * OnTimer finds the callback items with a matching key and invokes them in registration order
 * while holding a lock on the subsystem instance. AddTimer with a callback registers the callback
 * before creating the timer, whereas the public AddCallback requires the timer to exist already.
 * No member here stops or removes a timer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using System.Web;
using log4net;
using FenreTix.Classes.Events;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Scripting;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Scheduling
{
    public class MITEBEX_TimerSubSystem : MITEBEX_Service
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_TimerSubSystem));

        /// <summary>
        /// Holds one timer per key; a second AddTimer with the same key throws from Dictionary.Add.
        /// </summary>
        private readonly Dictionary<string, Timer> _timers = new Dictionary<string, Timer>();

        /// <summary>
        /// A list rather than a map, so several callbacks can share one key, and all of them run on
        /// each tick of that timer.
        /// </summary>
        private readonly List<MITEBEX_CallbackItem> _callbacks = new List<MITEBEX_CallbackItem>();

        public MITEBEX_TimerSubSystem(MITEBEX_IService o) : base(o) { }

        public override string Name
        {
            get { return "Timers subsystem"; }
        }

        #region Support classes

        /// <summary>
        /// Pairs a callback with the timer key it belongs to; OnTimer compares CodeString, which
        /// holds the key, against the ticking key.
        /// </summary>
        private class MITEBEX_CallbackItem : MITEBEX_IHasCodeString
        {
            private readonly TimerCallback _callback;

            public MITEBEX_CallbackItem(TimerCallback cb, string key)
            {
                _callback = cb;
                CodeString = key;
            }

            public string CodeString { get; set; }

            public TimerCallback Callback
            {
                get { return _callback; }
            }
        }

        #endregion

        /// <summary>
        /// skipTimerCheck lets AddTimer register a callback before its timer exists. The public
        /// overload passes false, so a key without a timer is rejected with code 734.
        /// </summary>
        private void AddCallback(string key, TimerCallback callback, bool skipTimerCheck)
        {
            if (String.IsNullOrEmpty(key))
            {
                throw new MITEBEX_ArgumentException(733, "Cannot attach a callback using an empty or null key", "key");
            }
            if (!skipTimerCheck)
            {
                if (!_timers.ContainsKey(key))
                {
                    throw new MITEBEX_ArgumentException(734,
                                            "Cannot attach a callback to the given key '" + key +
                                            "' because a related timer doesn't exists", "key");
                }
            }
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Adding callback '" + key + "' to " + callback);
            }
            // Takes the same lock that OnTimer holds, so a callback is not added from another
            // thread while a tick is iterating the list.
            lock (this)
            {
                _callbacks.Add(new MITEBEX_CallbackItem(callback, key));
            }
        }

        /// <summary>
        /// Called on a thread-pool thread for each timer tick; stateInfo is the key that was passed
        /// when the timer was created.
        /// </summary>
        private void OnTimer(object stateInfo)
        {
            string key = MITEBEX_Utils.SafeCastToString(stateInfo);

            // The lock makes ticks from different timers run one at a time, so a slow callback
            // delays the callbacks of every other timer.
            lock (this)
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("OnTimer for key '" + key);
                }
                foreach (MITEBEX_CallbackItem callback in _callbacks)
                {
                    if (callback.CodeString == key)
                    {
                        try
                        {
                            if (_log.IsDebugEnabled)
                            {
                                _log.Debug("OnTimer will execute callback '" + callback + "' for key '" + key + "'");
                            }
                            // Each callback receives the subsystem itself as its state argument,
                            // not the key.
                            callback.Callback(this);

                            if (_log.IsDebugEnabled)
                            {
                                _log.Debug("OnTimer has execute callback '" + callback + "' for key '" + key + "'");
                            }
                        }
                        catch (Exception ex)
                        {
                            // A callback's exception is logged and swallowed, so it stops neither
                            // the remaining callbacks nor the timer.
                            _log.Error("OnTimer", ex);
                        }
                    }
                }
            }
        }

        public bool ExistsTimer(string key)
        {
            return _timers.ContainsKey(key);
        }

        public void AddTimer(string key, TimeSpan dueTime, TimeSpan periodTime, TimerCallback callback)
        {
            // The callback is added first, with the timer check skipped, because the timer does
            // not exist yet. If the timer creation then throws, the callback stays registered.
            AddCallback(key, callback, true);
            AddTimer(key, dueTime, periodTime);
        }

        public void AddTimer(string key, TimeSpan dueTime, TimeSpan periodTime)
        {
            if (String.IsNullOrEmpty(key))
            {
                throw new MITEBEX_ArgumentException(735, "Cannot generate a new timer using an empty or null key", "key");
            }
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Adding timer '" + key + "' with due time=" + dueTime + " and period time=" + periodTime);
            }
            // TotalMilliseconds is truncated to int. A due time of zero fires at once, and a
            // period of zero or Timeout.Infinite (-1) makes the timer fire only once. The timer
            // starts as soon as it is constructed, which can be before Add stores it.
            _timers.Add(key,
                        new Timer(new TimerCallback(OnTimer), key, (int)dueTime.TotalMilliseconds,
                                  (int)periodTime.TotalMilliseconds));
        }

        public void AddCallback(string key, TimerCallback callback)
        {
            AddCallback(key, callback, false);
        }
    }
}

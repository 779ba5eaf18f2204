using System;

namespace FenreTix.Classes.DesignPatterns.Provider
{
    using FenreTix.Classes.Trace;

    /// <summary>
    /// Timer based evaluator
    /// </summary>
    public class MITEBEX_ItemHandlerEvalutatorTimerBased : MITEBEX_ItemHandlerEvaluator
    {
        private readonly TimeSpan _lifeTime = TimeSpan.MaxValue;

        public MITEBEX_ItemHandlerEvalutatorTimerBased(TimeSpan ts)
        {
            this._lifeTime = ts;
        }

        public TimeSpan LifeTime
        {
            get { return this._lifeTime; }
        }

        /// <summary>
        /// Determines whether the given object is "dead" or not, according to is lifetime and current DateTime.
        /// </summary>
        public override bool CanBeFlushed(MITEBEX_ITrackingHandler handler)
        {
            if (base.CanBeFlushed(handler))
            {
                return true;
            }
            return handler.LifeTime > this.LifeTime;
        }

        /// <summary>
        /// Determines the object's expiration DateTime.
        /// </summary>
        public DateTime GetExpirationDateTime(MITEBEX_TrackingHandler handler)
        {
            if (this.LifeTime == TimeSpan.MaxValue)
            {
                return DateTime.MaxValue;
            }
            return handler.AllocationDateTime + this.LifeTime;
        }

        /// <summary>
        /// Determines the time left before the given handler expires.
        /// </summary>
        /// <param name="handler">The handler.</param>
        public TimeSpan GetExpirationRemainingTime(MITEBEX_TrackingHandler handler)
        {
            return this.GetExpirationDateTime(handler) - DateTime.Now;
        }

        /// <summary>
        /// Returns a <see cref="System.String"></see> that represents this instance.
        /// </summary>
        public override string ToString()
        {
            return "This rule will determine expiration after a life time of " + this.LifeTime;
        }
    }
}

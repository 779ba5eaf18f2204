/*
 * Base class that records when an object was created and keeps counters and timestamps for
 * requests and assignments. Only subclasses can change these values, through the protected
 * setters. Elapsed times are computed from DateTime.Now on each read, and ToString prints each
 * value on its own line.
 */
#region Using Directives

using System;
using System.Text;
using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.Trace
{
    public abstract class MITEBEX_TrackingHandler : MITEBEX_ITrackingHandler
    {
        #region > Constructors <

        /// <summary>
        /// default constructor
        /// </summary>
        protected MITEBEX_TrackingHandler()
        {
            AllocationDateTime = DateTime.Now;
            RequestsCounter = 0;
            AssignmentsCounter = 0;
            // DateTime.MinValue stands for "not yet happened". Until a subclass records a request,
            // LastRequestElapsedTime measures from MinValue and returns a very large span.
            LastRequestDateTime = DateTime.MinValue;
            LastAssignmentDateTime = DateTime.MinValue;
        }

        #endregion

        #region > MITEBEX_TrackingHandler implementation <

        public TimeSpan LastRequestElapsedTime
        {
            get 
            {
                // Both times are local. A clock change between the stored time and now shifts the
                // result and can even make it negative.
                return (DateTime.Now - LastRequestDateTime);
            }
        }

        public TimeSpan LifeTime
        {
            get
            {
                return (DateTime.Now - AllocationDateTime);
            }
        }
        
        #endregion

        #region > MITEBEX_ITrackingHandler Members <

        public DateTime AllocationDateTime { get; protected set; }

        public DateTime LastAssignmentDateTime { get; protected set; }

        public DateTime LastRequestDateTime { get; protected set; }

        public int AssignmentsCounter { get; protected set; }

        public int RequestsCounter { get; protected set; }

        #endregion

        #region > ToString Overriding <

        public override string ToString()
        {
            StringBuilder b = new StringBuilder();

            // Last Allocation date time
            b.Append("Allocation DateTime = ");
            // DateTime.ToString formats with the current culture.
            b.AppendLine(AllocationDateTime.ToString());

            // Life Time
            b.Append("Life Time = ");
            b.AppendLine(LifeTime.ToString());

            // Last assignment date time
            b.Append("Last Assignment DateTime = ");
            b.AppendLine(LastAssignmentDateTime.ToString());

            // Last Request date time
            b.Append("Last Request Elapsed Time = ");
            // Prints the time elapsed since the last request, not its timestamp, unlike the
            // assignment line above.
            b.AppendLine(LastRequestElapsedTime.ToString());

            // Assignments
            b.Append("Assignments Counter = ");
            b.AppendLine(AssignmentsCounter.ToString());

            // Requests
            b.Append("Requests Counter = ");
            b.AppendLine(RequestsCounter.ToString());

            return b.ToString();
        }

        #endregion
    }
}

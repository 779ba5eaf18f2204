using System;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Descrive lo stato di un processo che è svolto per passi.
    /// </summary>
    public class Due_ProgressionState
    {
        /// <summary>
        /// Il numero di passi Glabli
        /// </summary>
        public double Processed { get; set; }

        /// <summary>
        /// Il numero di steps per la conclusione
        /// </summary>
        public double Total { get; set; }
    }

    /// <summary>
    /// Descrive lo stato di un processo che è svolto per passi.
    /// </summary>
    public class Due_ProgressionStats : Due_ProgressionState
    {
        /// <summary>
        /// Il timestamp di inizio
        /// </summary>
        public DateTime StartTime { get; set; }

        /// <summary>
        /// Il numero di steps già processati quando cominciano le statistiche
        /// </summary>
        /// <remarks>
        /// Permette di definire il valore corretto per le statistiche quando il processo è ripreso
        /// anche se le proprietà Processe e Total si intendono calcolarle da inizio processo 
        /// </remarks>
        public double ProcessedOffset { get; set; }

        public double ProcessedMinusOffset
        {
            get { return this.Processed - this.ProcessedOffset; }
        }

        /// <summary>
        /// Il tempo trascorso dopo partenza del processo
        /// </summary>
        public TimeSpan ElapsedTime
        {
            get { return DateTime.Now - this.StartTime; }
        }

        /// <summary>
        /// La percentuale di completamento
        /// </summary>
        public double CompletionPerc
        {
            get
            {
                if (this.Total == 0) { return 0; }
                return (this.Processed / this.Total) * 100;
            }
        }

        /// <summary>
        /// La percentuale di completamento considerando eventuali valori di offset
        /// </summary>
        public double CompletionOffsetPerc
        {
            get
            {
                if (this.Total == 0) { return 0; }
                return (this.ProcessedMinusOffset / this.Total) * 100;
            }
        }

        /// <summary>
        /// Il numero di processi per secondo
        /// </summary>
        public double ProcessedBySecond
        {
            get
            {
                if (this.ElapsedTime.TotalSeconds == 0) { return 0; }
                return (this.ProcessedMinusOffset / this.ElapsedTime.TotalSeconds);
            }
        }

        /// <summary>
        /// Il numero di processi per minuto
        /// </summary>
        public double ProcessedByMinute
        {
            get { return this.ProcessedBySecond * 60; }
        }

        /// <summary>
        /// Il numero di processi per ora
        /// </summary>
        public double ProcessedByHour
        {
            get { return this.ProcessedBySecond * 3600; }
        }

        /// <summary>
        /// Il tempo previsto per il completamento totale del processo
        /// </summary>
        public TimeSpan ExpectedTotalTime
        {
            get
            {
                try
                {
                    if (Due_MathUtils.IsSimilar(this.ProcessedMinusOffset, 0, 0.001)) { return TimeSpan.MaxValue; }
                    double seconds = (this.ElapsedTime.TotalSeconds / this.ProcessedMinusOffset) * (this.Total - this.ProcessedOffset);
                    return TimeSpan.FromSeconds(seconds);
                }
                catch (Exception exc)
                {
                    _log.Error("ExpectedTotalTime",exc);
                    return TimeSpan.MaxValue;
                }                
            }
        }

        /// <summary>
        /// Il tempo previsto per il completamento del processo
        /// </summary>
        public TimeSpan ExpectedRemainingTime
        {
            get
            {
                try
                {
                    return this.ExpectedTotalTime - ElapsedTime;
                }
                catch (Exception exc)
                {
                    _log.Error("ExpectedRemainingTime", exc);
                    return TimeSpan.MaxValue;
                }
            }
        }

        /// <summary>
        /// Ottiene o imposta un messaggio da personalizzare associato allo stato di avanzamento
        /// </summary>
        public string Message { get; set; }

        static log4net.ILog _log = log4net.LogManager.GetLogger(typeof (Due_ProgressionStats));


    }
}

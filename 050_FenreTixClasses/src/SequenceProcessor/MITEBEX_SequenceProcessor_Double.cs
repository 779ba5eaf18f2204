/*
 * Runs a caller-supplied delegate over the doubles that the processor itself holds, since it is a
 * List<double>. The loading overloads reject null or empty input, copy the source into this list
 * and optionally set the delegate. They then call the parameterless ProcessSequence, which creates
 * a fresh output list and calls the delegate once per index with (this, output, index). Events are
 * raised around the whole run and around each item. The delegate alone decides what goes into the
 * output.
 */
using System.Collections.Generic;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.SequenceProcessor
{
    public class MITEBEX_SequenceProcessor_Double : List<double>, MITEBEX_ISequenceProcessor<double>, MITEBEX_IIsWorking
    {
        private MITEBEX_SequenceProcessorDelegate<double> _outerProcessingFunction;
        public MITEBEX_SequenceProcessorDelegate<double> OuterProcessingFunction
        {
            get
            {
                return _outerProcessingFunction;
            }
            set
            {
                _outerProcessingFunction = value;
            }
        }
        /// <summary>
        /// The delegate stays stored after the call, so later calls without one reuse it.
        /// </summary>
        public List<double> ProcessSequence(List<double> src, MITEBEX_SequenceProcessorDelegate<double> oPF)
        {
            OuterProcessingFunction = oPF;
            return ProcessSequence(src);
        }
        public List<double> ProcessSequence(List<double> src)
        {
            if(src == null)
            {
                throw new MITEBEX_ArgumentException(689L, "The source list cannot be null !");
            }
            if(src.Count == 0)
            {
                throw new MITEBEX_ArgumentException(690L, "The source list cannot be empty !");
            }
            // The source is copied into the processor itself, so items from any earlier call are
            // discarded first.
            Clear();
            for(int cnt = 0 ; cnt < src.Count ; cnt++)
            {
                Add(src[cnt]);
            }
            return ProcessSequence();
        }
        public List<double> ProcessSequence(double[] src, MITEBEX_SequenceProcessorDelegate<double> oPF)
        {
            OuterProcessingFunction = oPF;
            return ProcessSequence(src);
        }
        public List<double> ProcessSequence(double[] src)
        {
            if(src == null)
            {
                throw new MITEBEX_ArgumentException(691L, "The source array cannot be null !");
            }
            if(src.Length == 0)
            {
                throw new MITEBEX_ArgumentException(692L, "The source array cannot be empty !");
            }
            Clear();
            for(int cnt = 0 ; cnt < src.Length ; cnt++)
            {
                Add(src[cnt]);
            }

            return ProcessSequence();
        }
        /// <summary>
        /// Can be called directly to reprocess the current contents; unlike the loading overloads,
        /// it does not reject an empty list, and then returns an empty output list.
        /// </summary>
        public List<double> ProcessSequence()
        {
            List<double> dest = new List<double>();
            isWorking = true;
            try
            {
                // The check is inside the try, so isWorking is reset even when no delegate is set.
                if(OuterProcessingFunction == null)
                {
                    throw new MITEBEX_InvalidOperationException(693L, "An outer processing function was not specified !");
                }
                if(ProcessingSequenceStarted != null)
                {
                    // The start event gets null as the output list and -1 as the index, while item
                    // events get the current index.
                    ProcessingSequenceStarted(this, new MITEBEX_SequenceProcessorEventArgs<double>(this, null, -1));
                }
                // Count is reread on every pass, so a delegate that adds to or removes from this
                // list changes how many indices are visited.
                for(int cnt = 0 ; cnt < Count ; cnt++)
                {
                    if(ProcessingItemStarted != null)
                    {
                        ProcessingItemStarted(this, new MITEBEX_SequenceProcessorEventArgs<double>(this, dest, cnt));
                    }
                    // The delegate gets the whole source and an index rather than the value, so it
                    // can read neighbouring items and may add any number of values to dest.
                    OuterProcessingFunction(this, dest, cnt);
                    if(ProcessingItemFinished != null)
                    {
                        ProcessingItemFinished(this, new MITEBEX_SequenceProcessorEventArgs<double>(this, dest, cnt));
                    }
                }
            }
            finally
            {
                // Runs even if the delegate or a handler throws; the exception then propagates and
                // the finished event is not raised.
                isWorking = false;
            }
            if(ProcessingSequenceFinished != null)
            {
                ProcessingSequenceFinished(this, new MITEBEX_SequenceProcessorEventArgs<double>(this, dest, -1));
            }
            return dest;
        }

        private bool isWorking = false;
        public bool IsWorking
        {
            get { return GetWorkingState(); }
        }
        public bool GetWorkingState()
        {
            return isWorking;
        }

        /// <summary>
        /// The sequence events fire once per run, and the item events fire once per index,
        /// immediately before and after the delegate call.
        /// </summary>
        public event MITEBEX_SequenceProcessorEventHandler<double>ProcessingSequenceStarted;
        public event MITEBEX_SequenceProcessorEventHandler<double>ProcessingSequenceFinished;

        public event MITEBEX_SequenceProcessorEventHandler<double>ProcessingItemStarted;
        public event MITEBEX_SequenceProcessorEventHandler<double>ProcessingItemFinished;
    }
}

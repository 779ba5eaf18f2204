using System;
using System.Collections.Generic;

namespace FenreTix.Classes.SequenceProcessor
{
    public class MITEBEX_SequenceProcessorEventArgs<T> : EventArgs
    {
        public MITEBEX_SequenceProcessorEventArgs(MITEBEX_ISequenceProcessor<T> processor, List<T> values, int index)
        {
            Processor = processor;
            Values = values;
            Index = index;
        }

        public MITEBEX_ISequenceProcessor<T> Processor { get; private set; }
        public List<T> Values { get; private set; }
        public int Index { get; private set; }
    }
}

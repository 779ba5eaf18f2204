/*
 * Serves as the base for builders that produce one OutputType object at a time. Start creates a
 * new instance through the abstract GetNewInstance, and End returns that instance and clears it,
 * so Start and End must alternate. Subclasses fill _currentInstance between the two calls, and the
 * Check helpers throw InvalidOperationException when the order is broken.
 */
using System;
using System.Collections;

namespace FenreTix.Classes.DesignPatterns.Builder
{
    public abstract class MITEBEX_BaseBuilder<OutputType> : MITEBEX_IBuilder<OutputType>
        where OutputType : class
    {
        protected OutputType _currentInstance = null;

        protected abstract OutputType GetNewInstance();
        
        public void Start(Hashtable startParameters)
        {
            CheckNotInstance("start the creation of a new instance of type " + typeof(OutputType).FullName);
            _currentInstance = GetNewInstance();
        }
        public OutputType End()
        {
            CheckInstance("end the creation of an instance of type " + typeof(OutputType).FullName);
            OutputType tmp=_currentInstance;
            // Clearing the field lets the next Start proceed; a second End without a Start throws.
            _currentInstance = null;
            return tmp;
        }
        protected void CheckInstance(string context)
        {
            if (_currentInstance == null)
            {
                throw new InvalidOperationException("Cannot " + context + " because the creation has never started");
            }
        }
        protected void CheckNotInstance(string context)
        {
            if (_currentInstance != null)
            {
                throw new InvalidOperationException("Cannot " + context + " because the previous process is not ended yet");
            }
        }
    }
}

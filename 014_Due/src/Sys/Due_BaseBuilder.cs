/*
 * Builds one object at a time. Start gets a new instance from the subclass through GetNewInstance
 * and keeps it in CurrentInstance, and subclasses fill it in between Start and End. End returns
 * the instance and clears the slot so Start can be called again. Calling Start twice, or End
 * before Start, throws InvalidOperationException, and if GetNewInstance returns null, End throws.
 */
using System;

namespace Due.Sys
{
    /// <summary>
    /// Base Builder utils
    /// </summary>
    /// <typeparam name="ReturnType"></typeparam>
    public abstract class Due_BaseBuilder<ReturnType> : Due_IBuilder<ReturnType> where ReturnType : class
    {
        protected abstract ReturnType GetNewInstance();

        public void Start()
        {
            if (CurrentInstance != null)
            {
                throw new InvalidOperationException("Builder already started");
            }
    
            CurrentInstance = GetNewInstance();
        }

        public ReturnType End()
        {
            if (CurrentInstance == null)
            {
                throw new InvalidOperationException("Builder not yet started");
            }

            ReturnType returnValue = CurrentInstance;
            CurrentInstance = null;
            return returnValue;
        }

        protected ReturnType CurrentInstance { get; private set; }
    }
}

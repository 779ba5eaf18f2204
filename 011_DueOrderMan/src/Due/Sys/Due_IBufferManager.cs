namespace Due.Utils
{
    /// <summary>
    /// A buffer of targets collected for a context, flushed or added to
    /// </summary>
    public interface Due_IBufferManager<ContextType, TargetType>
    {
        void Flush(ContextType context);
        void Add(ContextType context, TargetType target);
    }
}

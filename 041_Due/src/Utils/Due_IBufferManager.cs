/*
 * Extends a context-taking commit with Add, which pairs a context with a target, and with a
 * per-context Flush.
 */
using Due.Sys;

namespace Due.Utils
{
    public interface Due_IBufferManager<ContextType, TargetType, CommitReturnType>
        : Due_ICommit<ContextType, CommitReturnType>
    {

        void Flush(ContextType context);
        void Add(ContextType context, TargetType target);
    }
}

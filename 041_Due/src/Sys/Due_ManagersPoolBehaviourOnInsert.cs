/*
 * Enumerates Overwrite, IgnoreAndDontAdd and Error as the behaviours on insertion.
 */
using Due.Diagnostics;

namespace Due.Sys
{
    public enum Due_ManagersPoolBehaviourOnInsert
    {
        Overwrite,
        IgnoreAndDontAdd,
        Error
    }
}

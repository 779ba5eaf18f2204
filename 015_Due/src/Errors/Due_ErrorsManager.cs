using Due.Sys;

namespace Due.Errors
{
    /// <summary>
    /// The manager of the application's errors, registered in Due_ManagersPool.
    /// </summary>
    public class Due_ErrorsManager : Due_BaseManager
    {
    }
}

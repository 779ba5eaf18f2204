namespace Due.Security
{
    /// <summary>
    /// The data layer that answers whether a user may run an operation
    /// </summary>
    public interface Due_ISecurityDAL
    {
        bool CheckUserPermission(int operationId, int userId);
    }
}

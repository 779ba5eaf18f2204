using System;
using System.Collections.Generic;
using Due.Sys;
using log4net;

namespace Due.Security
{
    /// <summary>
    /// Checks users' permissions by operation key: each key is mapped to the operation code the
    /// security data layer knows. The mappings come from a setting holding
    /// 'OperationKey=Code' pairs separated by ';'.
    /// </summary>
    public class Due_SecurityMappedManager : Due_BaseManager, Due_ISecurityMappedManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_SecurityMappedManager));

        private readonly Due_ISecurityDAL _dal;
        private readonly Dictionary<string, int> _mappings = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        public Due_SecurityMappedManager(Due_ISecurityDAL dal)
        {
            if (dal == null)
            {
                throw new ArgumentNullException("dal", "Cannot create a security manager without a security data layer");
            }
            _dal = dal;
        }

        public void Initialize(string mappings)
        {
            _mappings.Clear();
            if (mappings == null)
            {
                return;
            }
            foreach (string pair in mappings.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] parts = pair.Split('=');
                int code;
                if (parts.Length != 2 || !Int32.TryParse(parts[1].Trim(), out code))
                {
                    throw new FormatException("Invalid security mapping '" + pair + "': expected 'OperationKey=Code'");
                }
                _mappings[parts[0].Trim()] = code;
            }
        }

        public void InitializeFromSettings(string settingsKey)
        {
            Initialize(ManagerConfigurationSettings == null ? null : ManagerConfigurationSettings[settingsKey]);
        }

        public Int32 ResolveKey(string operationKey, Int32 defaultValueIfNotFound)
        {
            int code;
            if (operationKey != null && _mappings.TryGetValue(operationKey, out code))
            {
                return code;
            }
            return defaultValueIfNotFound;
        }

        public bool CheckUserPermission(int operationId, int userId)
        {
            return _dal.CheckUserPermission(operationId, userId);
        }

        public bool CheckUserPermission(string operationKey, int userId)
        {
            int operationId = ResolveKey(operationKey, -1);
            if (operationId < 0)
            {
                if (_log.IsWarnEnabled) { _log.Warn("No security mapping for the operation '" + operationKey + "': permission denied"); }
                return false;
            }
            return CheckUserPermission(operationId, userId);
        }
    }
}

/*
 * Declares permission-check contracts keyed by an integer operation id and a user id. The
 * operations mapper turns a string operation key into an integer id and takes a default for keys
 * it cannot resolve. The mapped manager extends both the manager and the mapper and adds a check
 * by string key.
 */
using System;
using Due.Utils;
using Due.Sys;
using Due.Globalization;

namespace Due.Security {
  public interface Due_ISecurityManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever {
    bool CheckUserPermission(int operationId, int userId);
  }

  public interface Due_ISecurityOperationsMapper : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever, Due_IInitialize<string> {
    void InitializeFromSettings(string settingsKey);
    Int32 ResolveKey(string operationKey, Int32 defaultValueIfNotFound);
  }

  public interface Due_ISecurityMappedManager : Due_ISecurityManager, Due_ISecurityOperationsMapper {
    bool CheckUserPermission(string operationKey, int userId);
  }

  public interface Due_IHasSecurityMappedManager {
    Due_ISecurityMappedManager SecurityManager { get; }
  }

  /// <summary>
  /// Same check signature as Due_ISecurityManager.CheckUserPermission, without inheriting any of
  /// the manager interfaces.
  /// </summary>
  public interface Due_ISecurityPermissionChecker {
    bool CheckUserPermission(int operationId, int userId);
  }

  public interface Due_IUser {
    int ID { get; set; }
    string Username { get; set; }
  }
}

/*
 * Declares settings, buffering, character source and viewer contracts. Settings are exposed as a
 * NameValueCollection or read through the retriever, which offers string and generic typed reads
 * by simple or absolute key and maps a simple key to its absolute config key.
 */
using System;
using System.Collections.Generic;
using Due.Sys;
using System.Collections.Specialized;
using Due.Events;
using System.Collections;

namespace Due.Utils {
  public interface Due_IIsGuiBusy {
    bool IsGuiBusy { get; set; }
  }

  public interface Due_IHasSettingsCollection {
    NameValueCollection ManagerConfigurationSettings { get; }
  }

  public interface Due_ISettingsRetriever {
    T GetAbsoluteSetting<T>(string key);
    bool HasSetting(string key);
    string GetSimpleSetting(string key);
    T GetSimpleSetting<T>(string key);
    string GetAbsoluteSetting(string key);
    string GetAbsoluteSettingConfigKey(string simpleKy);
  }

  public interface Due_IIHasInstanceKeyName {
    string InstanceKeyName { get; }
  }

  public interface Due_IIHasInstanceKey<T> {
    T GetInstanceKey();
  }

  /// <summary>
  /// Commit comes from Due_ICommit&lt;ContextType, CommitReturnType&gt; and takes the same context
  /// type as Add and Flush.
  /// </summary>
  public interface Due_IBufferManager<ContextType, TargetType, CommitReturnType> : Due_ICommit<ContextType, CommitReturnType> {
    void Flush(ContextType context);
    void Add(ContextType context, TargetType target);
  }

  public interface Due_ICharactersProvider {
    IEnumerable<char> GetCharacters();
  }

  public interface Due_IErrorViewer {
    /// <summary>
    /// The three overloads return bool?, so an implementation can give true, false or null.
    /// </summary>
    bool? ShowError(string title, string message, string extendedMessage, Exception exc);

    bool? ShowError(string message, string extendedMessage, Exception exc);

    bool? ShowError(Due_ErrorDescriptor descriptor);
  }

  public interface Due_IMessageViewer {

    void ShowMessage(string message, Hashtable info);

  }

  public interface Due_IHasViewer<T>{
    T Viewer { get; }
  }
}

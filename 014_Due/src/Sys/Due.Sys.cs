/*
 * Defines the shared contracts of the framework: small capability interfaces, often in a read-only
 * and a get/set form, the base manager contract that the other managers extend, command, commit,
 * transaction, initialize and start/stop shapes, and enums for operation states and diagnostic
 * results. No type here holds code, so implementers supply all behaviour, while the enums fix the
 * integer values that callers store or compare.
 */
using System;
using Due.Events;
using System.Collections;
using System.Collections.Specialized;
using System.Reflection;
using System.Xml.Serialization;
using Due.Utils;
using Due.Globalization;

namespace Due.Sys {
  /// <summary>
  /// Explicit values keep Normal at 0 and Advanced at 1 whatever the member order.
  /// </summary>
  public enum Due_UXMode {
    Normal = 0,
    Advanced = 1
  }

  public interface Due_IHasUxManager {
    Due_UXManager UXManager { get; }
  }

  public delegate void Due_AskWatchdogStart(object sender, EventArgs args);
  public delegate void Due_AskWatchdogStop(object sender, EventArgs args);

  /// <summary>
  /// No explicit values: members are numbered 0 to 8 in declaration order, so Working is 0 and
  /// Fatal is 8, and inserting or moving a member shifts every stored value after it.
  /// </summary>
  public enum Due_GenericOperations {
    Working,
    Sleeping,
    Error,
    Normal,
    None,
    Warning,
    Disabled,
    Succeeded,
    Fatal
  }

  public interface Due_IFreeable {
    void SafeFree();
  }

  /// <summary>
  /// Parameters travel in an untyped Hashtable and the result is object, so the caller and the
  /// handler must agree on keys and cast values themselves.
  /// </summary>
  public delegate object Due_CommandDelegate(object caller, Due_GuiCommandDefinition commandDefinition, Hashtable parameters);

  // Ok, Passed and Success are the names other callers give to Succeeded, None the one for NotExecuted.
  // Order matters: ToString() must still give Succeeded, Failed and NotExecuted.
  public enum Due_DiagnosysResult {
    Ok = 0,
    Passed = 0,
    Success = 0,
    Succeeded = 0,
    Failed = 1,
    /// <summary>
    /// NotExecuted and None share 2, so a switch can name only one of them, since two case labels
    /// with the same constant do not compile.
    /// </summary>
    NotExecuted = 2,
    None = 2
  }

  /// <summary>
  /// One count for each distinct value of Due_DiagnosysResult: 0, 1 and 2.
  /// </summary>
  public interface Due_IDiagnosysSummary {
    Int32 NotExecutedCount { get; }
    Int32 FailedCount { get; }
    Int32 SucceededCount { get; }
  }

  public interface Due_IAssemblyDescriptor : Due_IHasDescription, Due_IXmlSerializable {

    [XmlElement]
    String AssemblyCompany { get; }
    [XmlElement]
    String AssemblyCopyright { get; }
    [XmlElement]
    String AssemblyDescription { get; }
    [XmlElement]
    String AssemblyProduct { get; }
    [XmlElement]
    String AssemblyTitle { get; }
    [XmlElement]
    String AssemblyVersion { get; }
    [XmlElement]
    ProcessorArchitecture AssemblyProcessorArchitecture { get; }
  }

  public interface Due_IDiagnosable {
    Due_DiagnosysDescriptorsList GetDiagnostics();
  }

  public interface Due_IDiagnosticGUI {
    Due_IDiagnosable Diagnosable { get; set; }
  }

  public interface Due_IHasShortName {
    String ShortName { get; }
  }

  /// <summary>
  /// Get-only and get/set variants are unrelated interfaces, so a type implementing this one is not
  /// usable as Due_IHasShortName unless it declares both.
  /// </summary>
  public interface Due_IHasShortNameGetSet {
    String ShortName { get; set;  }
  }

  public interface Due_IHasName {
    String Name { get; }
  }

  public interface Due_IHasNameGetSet {
    String Name { get; set;  }
  }

  public interface Due_IHasDescription {
    String Description { get; }
  }

  public interface Due_IHasDescriptionGetSet {
    String Description { get; set; }
  }

  public interface Due_IHasShortDescription {
    String ShortDescription { get; }
  }

  public interface Due_IHasDisplayName {
    String DisplayName { get; }
  }

  public interface Due_IHasGUI {
    object ShowGui(object caller, object hostTarget, Hashtable parameters);
  }
  public interface Due_IShow {
    void Show();
  }
  public interface Due_IHasValueGet<T> {

    T Value { get;  }
  }

  public interface Due_IHasValue<T> {

    T Value { get; set;  }
  }

  /// <summary>
  /// Non-generic and memberless, it only tags a type and is not a base of Due_IHasIdGet&lt;T&gt;.
  /// </summary>
  public interface Due_IHasIdGet {
  }

  public interface Due_IHasIdGet<T> {

    T Id { get; }
  }

  public interface Due_IHasId<T> {
    T Id { get; set;  }
  }

  /// <summary>
  /// Implicit values: Overwrite 0, IgnoreAndDontAdd 1, Error 2.
  /// </summary>
  public enum Due_ManagersPoolBehaviourOnInsert {
    Overwrite,
    IgnoreAndDontAdd,
    Error
  }

  public interface Due_INotConfigurableManager {
  }

  public interface Due_IConfigurationManager {
    NameValueCollection ManagerConfigurationSettings { get; }
  }

  /// <summary>
  /// ManagerConfigurationSettings here and on Due_IConfigurationManager have the same signature, so
  /// one public property can satisfy both; ConfigManager is settable, so another settings source
  /// can be attached to a manager.
  /// </summary>
  public interface Due_IBaseManager : Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever {

    Guid Guid { get; }

    string Key { get; }

    Due_IConfigurationManager ConfigManager { get; set; }
  }

  public interface Due_IHasCodeGet<T> {
    T Code { get; }
  }

  public interface Due_IHasCode<T> {
    T Code { get; set; }
  }

  public interface Due_IManagerProxy<T> where T: Due_IBaseManager {
    T DrivenManager { get; }
  }
  public interface Due_IGlobalEnvironmentManagerProxy<T> : Due_IManagerProxy<T> where T : Due_IBaseManager {
    string DrivenManagerIdentificationKey { get; }
  }

  public interface Due_ICommand {
    void Execute();
  }

  public interface Due_ICommand<ParamType> {
    void Execute(ParamType parameters);
  }

  public interface Due_ICommand<ParamType,ReturnType> {
    ReturnType Execute(ParamType parameters);
  }

  public interface Due_ICommit {
    void Commit();
  }

  public interface Due_ICommit<CommitReturnType> {

    CommitReturnType Commit();
  }

  public interface Due_ICommit<ContextType, CommitReturnType> {

    CommitReturnType Commit(ContextType context);
  }

  /// <summary>
  /// Commit is inherited from Due_ICommit, so a transaction can be passed wherever only a commit is
  /// expected.
  /// </summary>
  public interface Due_ITransaction : Due_ICommit {

    void Begin();

    void Rollback();
  }

  /// <summary>
  /// Derives from Due_ICommit&lt;CommitReturnType&gt; and not from Due_ITransaction, so the two
  /// transaction forms are not interchangeable.
  /// </summary>
  public interface Due_ITransaction<BeginArgumentType, CommitReturnType> : Due_ICommit<CommitReturnType> {

    void Begin(BeginArgumentType val);

    void Rollback();

  }

  public interface Due_IEnsureAuthentication {
    void EnsureAuthentication();
  }

  public interface Due_IInitialize {

    void Initialize();
  }

  public interface Due_IInitialize<ParamType, ReturnType> {

    ReturnType Initialize(ParamType initializationData);
  }

  public interface Due_IInitialize<ParamType> {

    void Initialize(ParamType initializationData);
  }

  public interface Due_IReset {
    void Reset();
  }

  public interface Due_IExecuteOnShow {
    object Execute(object[] args);
  }

  public interface Due_IBuilder<ReturnType> {

    void Start();
    ReturnType End();

  }

  public interface Due_IStoppable {
    void Stop();
  }

  public interface Due_IStartable {
    void Start();
  }

  public interface Due_IStartable<ArgType> {
    void Start(ArgType parameter);
  }

  public interface Due_IConvertibleToCsv {
    string ToCsv();
  }

  public interface Due_IEnabled {
    bool Enabled { get; set; }
  }

  /// <summary>
  /// Execute(Hashtable) comes from Due_ICommand&lt;Hashtable&gt; and a settable string Id from
  /// Due_IHasId&lt;string&gt;; the two events carry different argument types.
  /// </summary>
  public interface Due_IProbe : Due_ICommand<Hashtable>, Due_IHasId<string> {
    event EventHandler<Due_EventArgs> Executing;
    event EventHandler<Due_ProbeResult> Executed;
  }

}

/*
 * Defines a template for a workflow run. Execute rejects a null parameter table and stores it. It
 * then runs CheckEnvironment, which ends in the subclass's InternalCheckEnvironment, and after
 * that the subclass's InternalExecute, logging start and completion. Subclasses report through
 * OnInfo, OnWarning and OnError, which raise the public delegate fields and log any exception a
 * handler throws. They ask a yes/no question through OnUserActionRequested. Parameters keeps the
 * table from the latest Execute call.
 */
using System;
using System.Collections;
using Due.Events;

namespace Due.Sys
{
    public abstract class Due_BaseWorkFlow : Due_BaseManager
        , Due_ICommand<Hashtable>
    {
        /* FIELDS & PROPERTIES */

        /// <summary>
        /// I parametri di esecuzione del flusso di lavoro
        /// </summary>
        private Hashtable _parameters = null;

        /// <summary>
        /// Null until Execute first runs. It holds the caller's own table reference, so later
        /// changes made by the caller are visible here.
        /// </summary>
        protected Hashtable Parameters
        {
            get { return _parameters; }
        }

        /* EVENTS

        - Info
        - Error
        - Warning
        - UserActionRequested

        */

        public EventHandler<Due_MessageEventArgs> Info;

        /// <summary>
        /// These are public delegate fields rather than events, so outside code can invoke them or
        /// replace all handlers with a plain assignment.
        /// </summary>
        public EventHandler<Due_ErrorMessageEventArgs> Error;

        public EventHandler<Due_MessageEventArgs> Warning;

        public EventHandler<Due_UserActionEventArgs<bool>> UserActionRequested;

        /* METHODS */

        public void Execute(Hashtable parameters)
        {
            _log.Info("Startup...");
            if (parameters == null)
            {
                throw new ArgumentNullException("parameters", "Cannot execute without a valid set of parameters");
            }
            // Stored before the checks so that both InternalCheckEnvironment and InternalExecute
            // can read it through Parameters.
            _parameters = parameters;
            // An exception from the check or from InternalExecute propagates to the caller, and
            // "Completed" is not logged.
            CheckEnvironment();
            InternalExecute();
            _log.Info("Completed");
        }

        protected abstract void InternalExecute();

        protected virtual void OnError(int code, string title, string message, Exception exc)
        {
            // A failing handler is logged and swallowed here, so a faulty listener cannot stop the
            // workflow step that raised the notification.
            try
            {
                if (null != Error)
                {
                    var evtArgs = new Due_ErrorMessageEventArgs(String.Empty, title, message, exc) { Code = code };
                    Error.Invoke(this, evtArgs);
                }
            }
            catch(Exception exc2)
            {
                _log.Error("OnError", exc2);
            }
        }

        protected virtual void OnWarning(int code, string title, string message)
        {
            try
            {
                if (null != Warning)
                {
                    var evtArgs = new Due_MessageEventArgs(String.Empty, title, message) { Code = code };
                    Warning.Invoke(this, evtArgs);
                }
            }
            catch (Exception exc2)
            {
                _log.Error("OnWarning", exc2);
            }
        }

        protected virtual void OnInfo(int code, string title, string message)
        {
            try
            {
                if (null != Info)
                {
                    var evtArgs = new Due_MessageEventArgs(String.Empty, title, message) { Code = code };
                    Info.Invoke(this, evtArgs);
                }
            }
            catch (Exception exc2)
            {
                _log.Error("OnInfo", exc2);
            }
        }

        protected virtual bool OnUserActionRequested(int code, string title, string message)
        {
            try
            {
                // The arguments are built before the subscriber check, so with no handler the
                // method returns UserFeedback as the constructor leaves it. Unlike the other
                // notifiers, a failure here is logged and rethrown to the workflow.
                var evtArgs = new Due_UserActionEventArgs<bool>(String.Empty, title, message) { Code = code };
                if (null != UserActionRequested)
                {
                    UserActionRequested.Invoke(this, evtArgs);
                }
                return evtArgs.UserFeedback;
            }
            catch (Exception exc)
            {
                _log.Error("OnUserActionRequested", exc);
                throw exc;
            }
        }

        private static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_BaseWorkFlow));

        private void CheckEnvironment()
        {
            _log.Info("Checking environment....");
            _log.Info("Checking parameters...");
            if (null == _parameters)
            {
                throw new InvalidOperationException("Cannot work without a valid set of parameters");
            }
            InternalCheckEnvironment();
            _log.Info("Environment is ok");
        }

        protected abstract void InternalCheckEnvironment();
    }
}

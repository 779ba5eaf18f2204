/*
 * Main window of a WPF desktop host: MEF composes it, it hosts the ribbon bar and it runs the
 * plugins' GUI commands (Due_CommandDelegateAttribute methods) in the GUI thread.
 */
using System;
using System.Reflection;
using System.Windows.Controls.Ribbon;
using Due.MEF;
using log4net;

namespace Due.Sys
{
    public class Due_AutoComposableWindow : Due_BaseWindow
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_AutoComposableWindow));

        public Due_AutoComposableWindow()
        {
            this.Loaded += delegate { Due_SharedCatalogContainer.ComposeParts(this); };
        }

        /// <summary>
        /// The window's ribbon bar, if it has one.
        /// </summary>
        public Ribbon RibbonBar { get; set; }

        public void EnableRibbonBar(bool enable)
        {
            if (RibbonBar == null)
            {
                return;
            }

            if (!Dispatcher.CheckAccess())
            {
                Dispatcher.Invoke(new Action<bool>(EnableRibbonBar), enable);
                return;
            }

            RibbonBar.IsEnabled = enable;
        }

        /// <summary>
        /// Runs a plugin GUI command in the GUI thread: a static method directly, an instance one
        /// on a new instance of its type.
        /// </summary>
        public void ExecuteCommandDefinitionForCalledMethod(MethodInfo method)
        {
            if (method == null)
            {
                throw new ArgumentNullException("method");
            }

            if (!Dispatcher.CheckAccess())
            {
                Dispatcher.Invoke(new Action<MethodInfo>(ExecuteCommandDefinitionForCalledMethod), method);
                return;
            }

            _log.Debug("Executing gui command " + method.DeclaringType.FullName + "." + method.Name);
            var target = method.IsStatic ? null : Activator.CreateInstance(method.DeclaringType);
            method.Invoke(target, new object[method.GetParameters().Length]);
        }
    }
}

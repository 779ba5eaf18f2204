/*
 * Pairs a scan code with a static method described by a semicolon-separated configuration string
 * of the form class;method;arg1;...;argN. The class name, method name, static arguments and
 * resolved MethodInfo are each parsed lazily and cached in fields. Execute invokes the method with
 * the device, the caller and then the static string arguments. IsValid reports whether resolution
 * succeeds without throwing.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

using log4net;

using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
    public class RalvaRioMenuCardCommand : Due_IIsValid
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioMenuCardCommand));

        private string _config;
        private short _scanCode = -1;

        private string _lazyMethodName;
        private string _lazyClassName;

        private string[] _lazyStaticArguments;
        private MethodInfo _lazyMethod;

        public RalvaRioMenuCardCommand(short scanCode, string config)
        {
            // Scan codes below 1 are rejected, so -1 remains only the field's initial value.
            if (scanCode < 1)
                throw new ArgumentException("Cannot accept the value " + scanCode + " as a valid scan code", "scanCode");

            _scanCode = scanCode;
            _config = config;
        }

        public short ScanCode
        {
            get { return _scanCode; }
        }

        public string Config
        {
            get { return _config; }
        }

        public string MethodName
        {
            get
            {
                if (_lazyMethodName == null && Config != null)
                {
                    string[] array = Config.Split(';');
                    // Fewer than two parts yields null; that null is not cached, so the split runs
                    // again on the next read.
                    if (array.Length < 2) return null;
                    _lazyMethodName = array[1];
                }
                return _lazyMethodName;
            }
        }

        public string ClassName
        {
            get
            {
                // Split always returns at least one element, so the class name is the first part,
                // or the whole string when it has no semicolon.
                if (_lazyClassName == null && Config != null)
                {
                    string[] array = Config.Split(';');
                    if (array.Length < 1) return null;
                    _lazyClassName = array[0];
                }
                return _lazyClassName;
            }
        }

        public MethodInfo Method
        {
            get
            {
                if (_lazyMethod == null)
                {
                    // A missing class or method name gives null rather than an exception.
                    if (ClassName == null || MethodName == null) return null;

                    string type;
                    string assembly;
                    string version;
                    string culture;
                    string key;

                    Due_ReflectionUtils.ParseAssemblyQualifiedName(ClassName, out type, out assembly, out version, out culture, out key);
                    // When the class name carries no assembly part, it is qualified with the name
                    // of this class's own assembly.
                    string fullName = assembly.HasContent() ?
                                      ClassName :
                                      Due_ReflectionUtils.GetAssemblyQualifiedName(ClassName, true, this.GetType().Assembly.GetName().Name, false, null, false, null, false, null);

                    Type t = Due_ReflectionUtils.GetType(fullName, true, false, false, false, false);
                    if (t == null)
                    {
                        string error = "Cannot resolve type " + ClassName;
                        if (_log.IsErrorEnabled) { _log.Error(error); }
                        throw new InvalidOperationException(error);
                    }

                    // Type.GetMethod matches public members by name and throws if the name is
                    // overloaded.
                    MethodInfo method = t.GetMethod(MethodName);
                    if (method == null)
                    {
                        string error = "Cannot resolve method " + MethodName;
                        if (_log.IsErrorEnabled) { _log.Error(error); }
                        throw new InvalidOperationException(error);
                    }

                    _lazyMethod = method;
                }
                return _lazyMethod;
            }
        }

        public bool IsValid
        {
            get
            {
                // Resolution failures throw, so they are caught here and reported as invalid.
                try
                {
                    MethodInfo method = Method;
                    return (method != null);
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }

        public string[] StaticArguments
        {
            get
            {
                if (_lazyStaticArguments == null)
                {
                    // format like: ClassName;MethodName;Arg1;Arg2;...;ArgN
                    string[] array = Config.Split(';');
                    // With Ns.Menu;Open;5;x, the parts after the first two give the arguments "5"
                    // and "x"; a config with only two parts gives an empty array.
                    if (array.Length < 3)
                    {
                        _lazyStaticArguments = new string[0]; // no static arguments found
                    }
                    else
                    {
                        int length = array.Length - 2;
                        _lazyStaticArguments = new string[length];
                        for (int i = 0; i < length; i++)
                        {
                            _lazyStaticArguments[i] = array[i + 2];
                        }
                    }
                }
                return _lazyStaticArguments;
            }
        }

        public object Execute(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device == null)
                throw new ArgumentNullException("device", "Cannot execute '" + this + "' for a null device");

            if (caller == null)
                throw new ArgumentNullException("caller", "Cannot execute '" + this + "' for the device " + device + " using a null caller");

            // A missing name pair returns null without invoking, while an unresolvable type or
            // method throws from the Method getter.
            if (Method == null)
                return null;

            List<object> args = new List<object>();

            // add static args...
            args.Add(device);
            args.Add(caller);
            args.AddRange(StaticArguments);

            object[] staticParameters = args.ToArray();

            // The target is null, so the method must be static and take the device, the caller and
            // one string per static argument, in that order; exceptions raised inside it arrive
            // wrapped in TargetInvocationException.
            return Method.Invoke(null, staticParameters);
        }

        public override string ToString()
        {
            // Uses the cached method when it is already resolved, otherwise the configured method
            // name, so building this text never triggers resolution.
            return "MenuCard command reflected on method '" + (_lazyMethod != null ? _lazyMethod.ToString() : MethodName) + "' for scan code='" + ScanCode + "': " + Config;
        }
    }
}

/*
 * Generic holder of one object that also records tracking times through its base class. SetObject
 * stores the object only after CanManageObject accepts it. A subclass can therefore restrict what
 * the container takes by overriding CanManageObject; the default accepts anything, including null.
 */
#region Using Directives

using System;
using System.Security;
using System.Security.Permissions;
using System.Text;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Trace;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.MetaData
{
    public class MITEBEX_Container<T> : MITEBEX_TrackingHandler, MITEBEX_IContainer<T>
        where T: class
    {
        #region > Fields <

        protected T _objectInstance = default(T);

        #endregion

        #region > Constructors <

        protected MITEBEX_Container()
        { }

        protected MITEBEX_Container(T ogg)
        {
            // CanManageObject is virtual, so calling it here runs a subclass override before that
            // subclass's constructor body has run.
            SetObject(ogg);
        }

        #endregion

        #region > Managed Object <

        public virtual T GetObject()
        {
            return _objectInstance;
        }

        public void SetObject(T val)
        {
            if (!CanManageObject(val))
            {
                throw new MITEBEX_ArgumentException(
                    753L,
                    "The container cannot manage the given object",
                    "val");
            }

            _objectInstance = val;
        }

        #endregion

        #region > Implement Object <

        public virtual bool CanManageObject(T val)
        {
            // Always allowed, override it to change behaviour
            return true;
        }

        #endregion

        #region > ToString Overriding <

        public override string ToString()
        {
            StringBuilder s = new StringBuilder();

            s.Append("Object instance = ");
            s.AppendLine(_objectInstance.SafeCastToString("NULL"));

            s.Append("Object type = ");
            s.AppendLine(_objectInstance != null ? _objectInstance.GetType().FullName : "UNDEFINED");

            // The tracking details from the base follow the object lines.
            s.Append(base.ToString());

            return s.ToString();
        }

        #endregion
    }
}

using System;
using System.Web;
using System.Web.SessionState;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.SystemCore
{
    public static class MITEBEX_ContextUtils
    {
        public static Boolean GetDesignMode(HttpContext context)
        {
            CheckSession(context);
            return MITEBEX_Utils.SafeCastToBool(context.Session["DesignMode"], false);
        }


        private static void CheckSession(HttpContext context)
        {
            if (context == null)
            {
                throw new MITEBEX_ArgumentNullException(1361, "context", "Context is null");
            }
            if (context.Session == null)
            {
                throw new MITEBEX_ArgumentNullException(1362, "context", "Session is null");
            }
        }

        public static Boolean GetDesignMode(HttpContext context, bool defaultValue)
        {
            CheckSession(context);

            object designMode = null;
            designMode = context.Session["DesignMode"];
            if (designMode == null)
            {
                SetDesignMode( context, defaultValue);
                return defaultValue;
            }
            return MITEBEX_Utils.SafeCastToBool(designMode, defaultValue);
        }

        public static void SetDesignMode(HttpContext context, bool designMode)
        {
            CheckSession(context);
            try
            {
                context.Session["DesignMode"] = designMode;
            }
            catch (Exception ex)
            {
                Console.WriteLine("SetDesignMode:" + ex);
            }
        }

        public static bool ToggleDesignMode(HttpContext context)
        {
            bool newValue = GetDesignMode(context) == false ? true : false;
            SetDesignMode(context, newValue);
            return newValue;
        }

        public static Boolean GetDebugMode(HttpContext context)
        {
            CheckSession(context);
            return MITEBEX_Utils.SafeCastToBool(context.Session["DebugMode"], false);
        }


        public static Boolean GetDebugMode(HttpContext context, bool defaultValue)
        {
            CheckSession(context);

            object debugMode = null;
            debugMode = context.Session["DebugMode"];
            if (debugMode == null)
            {
                SetDebugMode(context, defaultValue);
                return defaultValue;
            }
            return (Boolean)debugMode;
        }



        public static void SetDebugMode(HttpContext context, bool designMode)
        {
            CheckSession(context);
            context.Session["DebugMode"] = designMode;
        }

        public static bool ToggleDebugMode(HttpContext context)
        {
            bool newValue = GetDebugMode(context) == false ? true : false;
            SetDebugMode(context, newValue);
            return newValue;
        }
        
    }
}

using log4net;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using System.Reflection;

namespace FenreTix.Classes.Reflection
{
    /// <summary>
    /// Descrive un membro interno (attributo o metodo), il termine è analogo a quello di parameter descriptor sebbene riferito ai membri.
    /// </summary>
    public class MITEBEX_MemberDescriptor : MITEBEX_IHasName_Get, MITEBEX_IHasDescription_Get<string>
    {

        #region properties

        public MemberInfo MI { get; private set; }


        /// <summary>
        /// Restituisce un nome univoco del membro
        /// </summary>
        public string Name
        {
            get
            {
                return MI.Name;
            }
        }

        public string TypeShortName { get { return MI.ReflectedType.Name; } }

        public string Description { get { return MITEBEX_UtilsReflection.GetDescription(MI); } }
        #endregion

        #region ctors

        /// <summary>
        /// Constructs the member descriptor
        /// </summary>
        /// <param name="mi"></param>
        public MITEBEX_MemberDescriptor(MemberInfo mi)
        {
            if (mi == null)
            {
                throw new MITEBEX_ArgumentNullException(3041, "mi", "Cannot use a null parameter info");
            }

            MI = mi;

        }
        #endregion

    }
}

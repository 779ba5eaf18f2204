using System.Reflection;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_ParameterDescriptorWithValue<T> : MITEBEX_ParameterDescriptor, MITEBEX_IHasValueGetSet<T>
    {

        /// <summary>
        /// Ctor di base che istanzia se stesso a partire da un impl di parameter info
        /// </summary>
        /// <param name="pi"></param>
        public MITEBEX_ParameterDescriptorWithValue(ParameterInfo pi)
            : base(pi)
        {
        }

        public T Value { get; set; }
    }
}

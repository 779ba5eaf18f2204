using System;

using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.Codes {
    /// <summary>
    /// Interface for objects that respond to a code
    /// that identifies them.
    /// <b>The uniqueness of the code depends upon the implementation
    /// depending upon if this interface is implemented in a static class
    /// that holds a list of objects or in an instance class that represents
    /// one of the owners of such list  </b>
    /// </summary>
    /// <typeparam name="T">Type of the actual code</typeparam>
    public interface MITEBEX_IHasCode<T> where T : MITEBEX_ICode
    {
        /// <summary>
        /// Gets or sets the code associated to the implementing
        /// object instance
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.PrimaryKey)]
        T Code { get; set; }
    }
}

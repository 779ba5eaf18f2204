/*
 * Builds a list of diagnostic checks for an object, starting with one that tests whether ToString
 * returns a non-null string; subclasses such as Due_BaseManager call this and add their own checks
 * to the returned list.
 */
using System;

using Due.Globalization;

using log4net;
using Due.Utils;
using Due.Sys.Diagnosys;

namespace Due.Sys
{
    /// <summary>
    /// Localized object able to provide diagnostics
    /// </summary>
    public class Due_LocalizedDiagnosableObject : Due_LocalizedObject, Due_IDiagnosable
    {
        /// <summary>
        /// Gets a list of diagnosys descriptor regarding the object
        /// </summary>
        /// <returns>A list of Due_DiagnosysDescriptor</returns>
        public virtual Due_DiagnosysDescriptorsList GetDiagnostics()
        {
            Due_DiagnosysDescriptorsList desclist = new Due.Sys.Due_DiagnosysDescriptorsList();

            // The catch covers only building the list; an error there becomes a failed descriptor
            // in the list instead of being thrown.
            try
            {
                desclist.Add(new Due_DiagnosysDescriptor(this, "To String", "Test if a valid string representation can be generated", delegate(object sender, Due_DiagnosysResultArgs e)
                {
                    e.Result = this.ToString() != null ? Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed;
                }));
            }
            catch (Exception ex)
            {
                desclist.Add(new Due_DiagnosysDescriptor(this, "Unexpected error in Due_LocalizedDiagnosableObject.GetDiagnostics()", ex.ToString(), Due_DiagnosysResult.Failed, ex));
            }
            return desclist;
        }
    }
}

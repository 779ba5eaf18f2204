/*
 * Starts the diagnostics list that subclasses extend: Due_BaseManager calls base.GetDiagnostics
 * and appends its own checks to the list returned here.
 */
using Due.Sys.Diagnosys;

namespace Due.Sys
{
    /// <summary>
    /// Provides a base class for diagnosable and localized objects
    /// </summary>
    public class Due_LocalizedDiagnosableObject : Due_LocalizedObject, Due_IDiagnosable
    {
        /// <summary>
        /// Performs diagnostics for this instance
        /// </summary>
        public virtual Due_DiagnosysDescriptorsList GetDiagnostics()
        {
            // A fresh list is built on every call, so results from earlier calls are never shared.
            Due_DiagnosysDescriptorsList results = new Due_DiagnosysDescriptorsList();
            try
            {
                // The delegate runs only when the check is executed; it marks success when
                // ToString returns anything other than null.
                results.Add(new Due_DiagnosysDescriptor(this,
                                                        "To String",
                                                        "Test if a valid string representation can be generated",
                                                        delegate(object sender, Due_DiagnosysResultArgs e) { e.Result = (ToString() != null ?  Due_DiagnosysResult.Succeeded : Due_DiagnosysResult.Failed); }));
            }
            catch (System.Exception ex)
            {
                // An error while building descriptors is recorded as a failed descriptor holding
                // the exception, so the caller still gets a list instead of an exception.
                results.Add(new Due_DiagnosysDescriptor(
                                this,
                                "Unexpected error in Due_LocalizedDiagnosableObject.GetDiagnostics()",
                                ex.ToString(),
                                Due_DiagnosysResult.Failed,
                                ex));
            }

            return results;
        }
    }
}

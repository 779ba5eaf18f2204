/*
 * Records the outcome of one diagnostic test against a target object. The outcome is either passed
 * in directly or produced by running a test delegate inside the constructor. The delegate fills a
 * Due_DiagnosysResultArgs; if it throws, the exception is stored as a Failed result with the
 * exception as details. ShortDescription and Description render the record as text, and ToString
 * returns Description.
 */
using System;
using Due.Sys.Diagnosys;
using Due.Utils;
using System.Text;

namespace Due.Sys
{
    public sealed class Due_DiagnosysDescriptor : Due_IHasShortDescription, Due_IHasDescription
    {
        public Due_DiagnosysDescriptor(Object target, string testName, string testDescription, Due_DiagnosysResult result)
            : this(target, testName, testDescription, result, null) { }

        public Due_DiagnosysDescriptor(Object target, string testName, string testDescription, Due_DiagnosysResult result, Object resultDetails)
        {
            this.Target = target;
            this.TestName = testName;
            this.TestDescription = testDescription;
            this.Result = result;
            this.ResultDetails = resultDetails;
        }

        public Due_DiagnosysDescriptor(Object target, string testName, string testDescription, EventHandler<Due_DiagnosysResultArgs> testAction)
        {
            this.Target = target;
            this.TestName = testName;
            this.TestDescription = testDescription;
            
            // With a null testAction nothing runs, and Result keeps its default enum value.
            if (testAction != null)
                try 
	            {
                    var args = new Due_DiagnosysResultArgs();
                    // The descriptor passes itself as sender, so the delegate can read Target,
                    // TestName and TestDescription, which are already assigned.
                    testAction(this, args);
                    this.Result = args.Result;
                    this.ResultDetails = args.ResultDetails;
	            }
	            catch(Exception exc)
	            {
                    // An exception from the test becomes a Failed result and does not escape the
                    // constructor. The exception is kept as ResultDetails, so Description prints
                    // its text.
                    this.Result = Due_DiagnosysResult.Failed;
                    this.ResultDetails = exc;
	            }
        }

        public Object Target { get; set; }

        public string TestName { get; set; }

        public string TestDescription { get; set; }

        public Due_DiagnosysResult Result { get; set; }

        public Object ResultDetails { get; set; }

        public override string ToString()
        {
            return Description;
        }

        #region IHasShortDescription Members

        public string ShortDescription
        {
            get
            {
                // A test that was not executed has an empty short description.
                if (this.Result == Due_DiagnosysResult.NotExecuted)
                    return String.Empty;

                string s = TestName + ":" + TestDescription;
                return s;
            }
        }

        #endregion

        public string Description
        {
            get
            {
                var sb = new StringBuilder();
                // Only items {0} and {2} appear in the format, so the first line reads as
                // TestName: Result, for example "Ping: Failed".
                sb.AppendFormat("{0}: {2}", this.TestName, this.Target, this.Result);

                if (this.Result != Due_DiagnosysResult.NotExecuted)
                {
                    String testDesc = this.TestDescription;
                    if (testDesc.HasContent())
                    {
                        sb.Append("\r\n  -Details: ");
                        sb.Append(testDesc);
                    }

                    String res = this.ResultDetails.ToString(String.Empty);
                    // Details identical to the test description are not printed twice; for
                    // example, description "Disk" with details "Disk" yields only the Details
                    // line.
                    if (res.HasContent() && testDesc != res)
                    {
                        sb.Append("\r\n  -Result Details: ");
                        sb.Append(res);
                    }
                }

                return sb.ToString();
            }
        }
    }
}

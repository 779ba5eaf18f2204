/*
 * Lists the diagnostics of a Due_IDiagnosable: setting Diagnosable runs GetDiagnostics and shows
 * the results the Show* filters let through, one line each (Compact) or with their description (Full).
 */
using System;
using System.Linq;
using System.Windows.Controls;
using Due.Sys;

namespace Due.Windows.Wpf
{
    public class Due_DiagnosticWpfControl : UserControl, Due_IDiagnosticGUI
    {
        private readonly ListBox _list = new ListBox();
        private Due_IDiagnosable _diagnosable;

        public Due_DiagnosticWpfControl()
        {
            ResultRenderMode = Due_DiagnosysResultRenderMode.Full;
            this.Content = _list;
        }

        public bool ShowFailedResults { get; set; }
        public bool ShowSucceededResults { get; set; }
        public bool ShowNotExecutedResults { get; set; }
        public Due_DiagnosysResultRenderMode ResultRenderMode { get; set; }

        public Due_DiagnosysResults Results { get; private set; }

        public Due_IDiagnosable Diagnosable
        {
            get { return _diagnosable; }
            set
            {
                _diagnosable = value;
                Results = value == null ? null : new Due_DiagnosysResults(value.GetDiagnostics());
                _list.Items.Clear();
                if (Results == null)
                {
                    return;
                }
                foreach (var d in Results.Descriptors.Where(d => (d.Result == Due_DiagnosysResult.Failed && ShowFailedResults)
                                                              || (d.Result == Due_DiagnosysResult.Succeeded && ShowSucceededResults)
                                                              || (d.Result == Due_DiagnosysResult.NotExecuted && ShowNotExecutedResults)))
                {
                    _list.Items.Add(ResultRenderMode == Due_DiagnosysResultRenderMode.Compact ? d.ShortDescription : d.Description);
                }
            }
        }
    }

    /// <summary>
    /// The results of one diagnosis: valid when no check failed.
    /// </summary>
    public sealed class Due_DiagnosysResults
    {
        public Due_DiagnosysResults(Due_DiagnosysDescriptorsList descriptors)
        {
            Descriptors = descriptors ?? new Due_DiagnosysDescriptorsList();
        }

        public Due_DiagnosysDescriptorsList Descriptors { get; private set; }

        public bool IsValid
        {
            get { return Descriptors.FailedCount == 0; }
        }
    }
}

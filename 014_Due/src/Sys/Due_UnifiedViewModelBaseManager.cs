using System.ComponentModel;

namespace Due.Sys
{
    /// <summary>
    /// Base manager that is also a view model: localized strings and absolute settings from
    /// <see cref="Due_BaseManager"/>, plus property change notification and the UX manager
    /// </summary>
    public class Due_UnifiedViewModelBaseManager : Due_BaseManager, INotifyPropertyChanged, Due_IHasUxManager
    {
        /// <summary>
        /// Occurs when a property value changes
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises <see cref="PropertyChanged"/> for the given property
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Gets the pooled UX manager
        /// </summary>
        public Due_UXManager UXManager
        {
            get { return Due_ManagersPool.GetManager<Due_UXManager>(); }
        }
    }
}

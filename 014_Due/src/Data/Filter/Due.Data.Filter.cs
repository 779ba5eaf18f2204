/*
 * Declares a search event delegate and a criteria provider that raises it.
 */
using Due.Sys;

namespace Due.Data.Filter {
  public delegate void Due_SearchExecuteDelegate(object sender, Due_SearchExecuteArgs e);

  public interface Due_ISearchCriteriaProvider : Due_IInitialize {
    event Due_SearchExecuteDelegate SearchExecuting;

    bool IsEnabled { get; set; }
  }
}

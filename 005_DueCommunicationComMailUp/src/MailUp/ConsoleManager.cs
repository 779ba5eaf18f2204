using System;

namespace Due.Communication.MailUp {

  public class ConsoleManager : ServiceManager {

    /// <summary>Credits left on the console of the session.</summary>
    public int GetCredits(string accessToken) {
      var response = Call("GetCredits", new { accessToken });
      return Convert.ToInt32(response["credits"]);
    }

  }

}

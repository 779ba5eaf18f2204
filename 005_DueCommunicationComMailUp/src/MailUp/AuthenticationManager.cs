namespace Due.Communication.MailUp {

  public class AuthenticationManager : ServiceManager {

    /// <summary>Opens a session on the console and returns its access token.</summary>
    public string Authenticate(string username, string password, string consoleId) {
      var response = Call("Authenticate", new { username, password, consoleId });
      return (string)response["accessToken"];
    }

    /// <summary>Closes the session of the access token.</summary>
    public void InvalidateAuthentication(string accessToken) {
      Call("InvalidateAuthentication", new { accessToken });
    }

  }

}

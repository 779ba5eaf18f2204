/*
 * Exposes MailUp operations to COM clients through a late-bound IDispatch interface. BeginSession
 * authenticates and stores an access token, and every other method first checks that token, then
 * creates a manager for that call only, disposes it, and rethrows any failure as a COMException.
 * Callers must therefore call BeginSession before anything else; EndSession invalidates the token
 * and clears it.
 */
using System;
using Due.Communication.MailUp;
using System.Runtime.InteropServices;

namespace Due.Communication.Com.MailUp {

  [Guid("5C37E628-F229-4C1F-B0CB-86E142DE509A")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  [ComVisible(true)]
  public interface IMailUpComWrapper {
    
    [DispId(1)]
    void BeginSession(string username, string password, string consoleId);
    
    [DispId(2)]
    void EndSession();
    
    [DispId(3)]
    int Send(int listId, string from, string subject, string content, string recipients);
    
    [DispId(4)]
    int GetCredits();
    
    [DispId(5)]
    string GetDeliveryStatus(int deliveryId);
    
  }

  [ClassInterface(ClassInterfaceType.None)]
  [Guid("E5DD039F-6B8E-45F9-897B-49FCB6E7D0D6"), ComVisible(true)]
  [ComSourceInterfaces(typeof(IMailUpComWrapper))]
  public class MailUpComWrapper : IMailUpComWrapper {

    /// <summary>
    /// Null means no open session; set by BeginSession and cleared by EndSession only after
    /// invalidation succeeds.
    /// </summary>
    private string accessToken;

    public MailUpComWrapper() { }

    public void BeginSession(string username, string password, string consoleId) {
      try {
        using (var manager = new AuthenticationManager()) {
          // If authentication throws, the token keeps its previous value.
          accessToken = manager.Authenticate(username, password, consoleId);
        }
      }
      catch (Exception ex) {
        throw GetCOMException(ex);
      }
    }

    public void EndSession() {
      // Called outside the try, so its code -2 reaches the client directly instead of being
      // rewrapped as -1.
      CheckSession();
      try {
        using (var manager = new AuthenticationManager()) {
          manager.InvalidateAuthentication(accessToken);
          // Reached only if invalidation succeeded; on failure the token stays set, so EndSession
          // can be called again.
          accessToken = null;
        }
      }
      catch (Exception ex) {
        throw GetCOMException(ex);
      }
    }
    
    public int Send(
        int listId,
        string from,
        string subject,
        string content,
        string recipients) {
      CheckSession();
      try {
        using (var manager = new MessageManager()) {
          return manager.Send(accessToken, listId, from, subject, content, recipients);
        }
      }
      catch (Exception ex) {
        throw GetCOMException(ex);
      }
    }

    public int GetCredits() {
      CheckSession();
      try {
        using (var manager = new ConsoleManager()) {
          return manager.GetCredits(accessToken);
        }
      }
      catch (Exception ex) {
        throw GetCOMException(ex);
      }
    }

    public string GetDeliveryStatus(int deliveryId) {
      CheckSession();
      try {
        using (var manager = new MessageManager()) {
          // The report's status is returned as the string produced by its ToString.
          return manager.GetDeliveryReport(accessToken, deliveryId).Status.ToString();
        }
      }
      catch (Exception ex) {
        throw GetCOMException(ex);
      }
    }

    /// <summary>
    /// A ServiceException passes its ErrorCode through as the COM error code; any other exception
    /// gets -1.
    /// </summary>
    private static COMException GetCOMException(Exception exception) {
      if (exception is ServiceException) {
        return new COMException(exception.Message, ((ServiceException)exception).ErrorCode);
      }
      else {
        return new COMException(exception.Message, -1);
      }
    }

    private void CheckSession() {
      if (accessToken == null) {
        // The code -2 lets clients tell a missing session apart from the generic -1 failure.
        throw new COMException("Session is not initialized.", -2);
      }
    }

  }

}

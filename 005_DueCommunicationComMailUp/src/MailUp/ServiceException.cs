using System;

namespace Due.Communication.MailUp {

  /// <summary>An error answered by the mail service, with the service's own code.</summary>
  public class ServiceException : Exception {

    public int ErrorCode { get; private set; }

    public ServiceException(int errorCode, string message) : base(message) {
      ErrorCode = errorCode;
    }

  }

}

using System;

namespace FenreTix.Classes.Utils
{
  /// <summary>
  /// Base class of the coded FenreTix exceptions: the error code heads the message.
  /// </summary>
  public class MITEBEX_Exception : Exception, MITEBEX_IException
  {
    private readonly long _code;

    public MITEBEX_Exception(long code)
      : base() { this._code = code; }

    public MITEBEX_Exception(long code, String message)
      : base(message) { this._code = code; }

    public MITEBEX_Exception(long code, String message, Exception innerException)
      : base(message, innerException) { this._code = code; }

    public long Code { get { return _code; } }
    public String ErrorCodeDescription { get { return GetErrorCodeDescription(_code); } }
    public override string Message { get { return ErrorCodeDescription + base.Message; } }

    public static String GetErrorCodeDescription(long code)
    {
      return "[ErrorCode=" + code + "] ";
    }

    /// <summary>
    /// The message with the error code header, as a coded exception would show it.
    /// </summary>
    public static String GetErrorMessage(long code, String message)
    {
      return GetErrorCodeDescription(code) + message;
    }
  }

  /// <summary>
  /// Exception thrown when an object can not be deserialized.
  /// </summary>
  public class MITEBEX_DeserializationException : MITEBEX_Exception
  {
    public MITEBEX_DeserializationException(long code) : base(code) { }
    public MITEBEX_DeserializationException(long code, String message) : base(code, message) { }
    public MITEBEX_DeserializationException(long code, String message, Exception innerException) : base(code, message, innerException) { }
  }

  /// <summary>
  /// Exception thrown when an object can not be reset.
  /// </summary>
  public class MITEBEX_ResetException : MITEBEX_Exception
  {
    public MITEBEX_ResetException(long code) : base(code) { }
    public MITEBEX_ResetException(long code, String message) : base(code, message) { }
    public MITEBEX_ResetException(long code, String message, Exception innerException) : base(code, message, innerException) { }
  }
}

using System;

namespace FenreTix.Classes.Utils
{
  /// <summary>
  /// Common interface for FenreTix exceptions
  /// </summary>
  public interface MITEBEX_IException
  {
    /// <summary>
    /// Error codes must always appear at the beginning of the message 
    /// of any CM_Exception and CM_Warning instance.
    /// Error codes MUST FOLLOW the following enumeration:
    /// 1000-1999	Applicative
    /// 2000-2999	Data Access
    /// 3000-3999	Configuration
    /// 4000-4999	Containers
    /// 5000-5999	Db Connections
    /// 6000-6999	RemoteAccesses(WS)
    /// 7000-7999	SMTP
    /// 8000-8999	Logs
    /// 9000-9999	AppCM
    /// </summary>
    String ErrorCodeDescription { get; }
    long Code { get; }
    String Message { get; }

  }

  /// <summary>
  /// Exception thrown when a WorkingContext can not provide enought informations to the
  /// caller about the circumstances of the requested operation.
  /// </summary>
  public class MITEBEX_WorkingContextException : InvalidOperationException, MITEBEX_IException
  {
    private long _code;

    public MITEBEX_WorkingContextException(long code)
      : base()
    {
      this._code = code;
    }

    public MITEBEX_WorkingContextException(long code, String message)
      : base(message)
    {
      this._code = code;
    }

    public MITEBEX_WorkingContextException(long code, String message, Exception innerException)
      : base(message, innerException)
    {
      this._code = code;
    }

    public long Code { get { return _code; } }
    public String ErrorCodeDescription { get { return "[ErrorCode=" + _code + "] "; } }
    public override string Message { get { return ErrorCodeDescription + base.Message; } }
  }


  /// <summary>
  /// Exception thrown when a value is outside the legal range of the given parameter.
  /// </summary>
  public sealed class MITEBEX_ArgumentOuOfRangeException : ArgumentOutOfRangeException, MITEBEX_IException
  {
    /// <summary>
    /// Error codes must always appear at the beginning of the message 
    /// of any CM_Exception and CM_Warning instance.
    /// Error codes MUST FOLLOW the following enumeration:
    /// 1000-1999	Applicative
    /// 2000-2999	Data Access
    /// 3000-3999	Configuration
    /// 4000-4999	Containers
    /// 5000-5999	Db Connections
    /// 6000-6999	RemoteAccesses(WS)
    /// 7000-7999	SMTP
    /// 8000-8999	Logs
    /// 9000-9999	AppCM
    /// </summary>
    readonly Int64 _code;

    /// <summary>
    /// Initializes a new instance of the ArgumentOutOfRangeException class.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentOuOfRangeException(Int64 code)
      : base() { this._code = code; }
    /// <summary>
    /// Initializes a new instance of the ArgumentOutOfRangeException class with a specified error message.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentOuOfRangeException(Int64 code, String message)
      : base(null, message) { this._code = code; }
    /// <summary>
    /// Initializes a new instance of the ArgumentOutOfRangeException class with a specified error message and the exception that is the cause of this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentOuOfRangeException(Int64 code, String message, Exception innerException)
      : base(message, innerException) { this._code = code; }
    /// <summary>
    /// Initializes a new instance of the ArgumentOutOfRangeException class with the name of the parameter that causes this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentOuOfRangeException(Int64 code, String paramName, String message)
      : base(paramName, message) { this._code = code; }
    /// <summary>
    /// Initializes a new instance of the ArgumentOutOfRangeException class with the parameter name, the value of the argument, and a specified error message.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentOuOfRangeException(Int64 code, String paramName, Object actualValue, String message)
      : base(paramName, actualValue, message) { this._code = code; }

    /// <summary>
    /// Returns the unique error code that will be used to identify this exception type.
    /// </summary>
    public Int64 Code { get { return _code; } }

    /// <summary>
    /// This method allows MITEBEX_IException to provide a description of the error code to user or to an interceptor.
    /// </summary>
    public String ErrorCodeDescription { get { return "[ErrorCode=" + _code + "] "; } }

    /// <summary>
    /// Returns the exception message togheter with the error code header appended to it.
    /// </summary>
    public override string Message { get { return ErrorCodeDescription + base.Message; } }
  }

  /// <summary>
  /// The exception that is thrown when a method call is invalid for the object's current state.
  /// </summary>
  public class MITEBEX_InvalidOperationException : InvalidOperationException, MITEBEX_IException
  {
    /// <summary>
    /// Error codes must always appear at the beginning of the message 
    /// of any CM_Exception and CM_Warning instance.
    /// Error codes MUST FOLLOW the following enumeration:
    /// 1000-1999	Applicative
    /// 2000-2999	Data Access
    /// 3000-3999	Configuration
    /// 4000-4999	Containers
    /// 5000-5999	Db Connections
    /// 6000-6999	RemoteAccesses(WS)
    /// 7000-7999	SMTP
    /// 8000-8999	Logs
    /// 9000-9999	AppCM
    /// </summary>
    private long _code;

    /// <summary>
    /// Initializes a new instance of the InvalidOperationException class.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_InvalidOperationException(long code)
      : base()
    {
      this._code = code;
    }

    /// <summary>
    /// Initializes a new instance of the InvalidOperationException class with a specified error message.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_InvalidOperationException(long code, string message)
      : base(message)
    {
      this._code = code;
    }

    /// <summary>
    /// Initializes a new instance of the InvalidOperationException class with a specified error message and a reference to the inner exception that is the cause of this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_InvalidOperationException(long code, string message, Exception innerException)
      : base(message, innerException)
    {
      this._code = code;
    }

    /// <summary>
    /// Returns the unique error code that will be used to identify this exception type.
    /// </summary>
    public long Code { get { return _code; } }

    /// <summary>
    /// This method allows CM_IExceptionto provide a description of the error code to user or to an interceptor.
    /// </summary>
    public String ErrorCodeDescription { get { return "[ErrorCode=" + _code + "] "; } }

    /// <summary>
    /// Returns the exception message togheter with the error code header appended to it.
    /// </summary>
    public override string Message { get { return ErrorCodeDescription + base.Message; } }
  }


  /// <summary>
  /// The exception that is thrown when one of the arguments provided to a method is not valid.
  /// </summary>
  public sealed class MITEBEX_ArgumentException : ArgumentException, MITEBEX_IException
  {
    /// <summary>
    /// Error codes must always appear at the beginning of the message 
    /// of any CM_Exception and CM_Warning instance.
    /// Error codes MUST FOLLOW the following enumeration:
    /// 1000-1999	Applicative
    /// 2000-2999	Data Access
    /// 3000-3999	Configuration
    /// 4000-4999	Containers
    /// 5000-5999	Db Connections
    /// 6000-6999	RemoteAccesses(WS)
    /// 7000-7999	SMTP
    /// 8000-8999	Logs
    /// 9000-9999	AppCM
    /// </summary>
    private long _code;

    /// <summary>
    /// Initializes a new instance of the ArgumentException class.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentException(long code)
      : base()
    {
      this._code = code;
    }
    /// <summary>
    /// Initializes a new instance of the ArgumentException class with a specified error message.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentException(long code, string message)
      : base(message)
    {
      this._code = code;
    }
    /// <summary>
    /// Initializes a new instance of the ArgumentException class with a specified error message and the exception that is the cause of this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentException(long code, string message, Exception innerException)
      : base(message, innerException)
    {
      this._code = code;
    }
    /// <summary>
    /// Initializes a new instance of the ArgumentException class with a specified error message and the name of the parameter that caused this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentException(long code, string message, string paramName)
      : base(message, paramName)
    {
      this._code = code;
    }
    /// <summary>
    /// Initializes a new instance of the ArgumentException class with a specified error message and the name of the parameter that caused this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentException(long code, string message, string paramName, Exception innerException)
      : base(message, paramName, innerException)
    {
      this._code = code;
    }

    /// <summary>
    /// Returns the unique error code that will be used to identify this exception type.
    /// </summary>
    public long Code { get { return _code; } }

    /// <summary>
    /// This method allows MITEBEX_IException to provide a description of the error code to user or to an interceptor.
    /// </summary>
    public String ErrorCodeDescription { get { return "[ErrorCode=" + _code + "] "; } }

    /// <summary>
    /// Returns the exception message togheter with the error code header appended to it.
    /// </summary>
    public override string Message { get { return ErrorCodeDescription + base.Message; } }
  }


  /// <summary>
  /// The exception that is thrown when a null reference is passed to a method with an argument
  /// followed by the NULL constraint.
  /// </summary>
  public sealed class MITEBEX_ArgumentNullException : ArgumentNullException, MITEBEX_IException
  {
    /// <summary>
    /// Error codes must always appear at the beginning of the message 
    /// of any CM_Exception and CM_Warning instance.
    /// Error codes MUST FOLLOW the following enumeration:
    /// 1000-1999	Applicative
    /// 2000-2999	Data Access
    /// 3000-3999	Configuration
    /// 4000-4999	Containers
    /// 5000-5999	Db Connections
    /// 6000-6999	RemoteAccesses(WS)
    /// 7000-7999	SMTP
    /// 8000-8999	Logs
    /// 9000-9999	AppCM
    /// </summary>
    private long _code;

    /// <summary>
    /// Initializes a new instance of the ArgumentNullException class.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentNullException(long code) : base() { this._code = code; }

    /// <summary>
    /// Initializes a new instance of the ArgumentNullException class with the name of the parameter that
    /// caused this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentNullException(long code, string paramName) : base(paramName) { this._code = code; }

    /// <summary>
    /// Initializes a new instance of the ArgumentNullException class with a specified error message
    /// and the exception that is the cause of this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentNullException(long code, string message, Exception innerException) : base(message, innerException)
    { this._code = code; }

    /// <summary>
    /// Initializes a new instance of the ArgumentNullException class with a specified error message and the name of the parameter that caused this exception.
    /// </summary>
    /// <param name="code">Error codes are used to identify the circumstances that
    /// triggered the exception. See <see cref="MITEBEX_FenreTixException"/> or
    /// <see cref="MITEBEX_FenreTixWarningException"/> for more details.
    /// </param>
    public MITEBEX_ArgumentNullException(long code, string paramName, string message) : base(paramName, message)
    { this._code = code; }

    /// <summary>
    /// Returns the unique error code that will be used to identify this exception type.
    /// </summary>
    public long Code { get { return _code; } }

    /// <summary>
    /// This method allows MITEBEX_IException to provide a description of the error code to user or to an interceptor.
    /// </summary>
    public String ErrorCodeDescription { get { return "[ErrorCode=" + _code + "] "; } }

    /// <summary>
    /// Returns the exception message togheter with the error code header appended to it.
    /// </summary>
    public override string Message { get { return ErrorCodeDescription + base.Message; } }
  }


  /// <summary>
  /// The exception that is thrown when one of the elements stored in an indexed collection (such as arrays)
  /// is found to have a corrupted value.
  /// </summary>
  public class MITEBEX_IndexedElementValueException : Exception
  {
    /// <summary>
    /// Reference to the indexed source container that created the exception
    /// </summary>
    private Object sourceContainer;

    /// <summary>
    /// The index of the corrupted element into the source collection
    /// </summary>
    private Int32 elementIndex;

    /// <summary>
    /// Initializes a new instance of the <code>MITEBEX_IndexedElementValueException</code> class.
    /// </summary>
    /// <param name="src">A reference to the object that contains the element with corrupted value. It must be
    /// an indexed collection (i.e. an array).</param>
    /// <param name="eI">The index of the corrupted element in the source container.</param>
    public MITEBEX_IndexedElementValueException(Object src, Int32 eI)
    {
      this.sourceContainer = src;
      this.elementIndex = eI;
    }

    /// <summary>
    /// Initializes a new instance of the <code>MITEBEX_IndexedElementValueException</code> with a custom error message.
    /// </summary>
    /// <param name="src">A reference to the object that contains the element with corrupted value. It must be
    /// an indexed collection (i.e. an array).</param>
    /// <param name="eI">The index of the corrupted element in the source container.</param>
    public MITEBEX_IndexedElementValueException(Object src, Int32 eI, String message)
      : base(message)
    {
      this.sourceContainer = src;
      this.elementIndex = eI;
    }

    public MITEBEX_IndexedElementValueException(Object src, Int32 eI, String message, Exception inner)
      : base(message, inner)
    {
      this.sourceContainer = src;
      this.elementIndex = eI;
    }

    public Object SourceContainer { get { return this.sourceContainer; } }
    public Int32 ElementIndex { get { return this.elementIndex; } }
  }

  /// <summary>
  /// Exception thrown where one of the parameters passed to the function causes the exception.
  /// </summary>
  public class MITEBEX_ParameterException : MITEBEX_Exception, MITEBEX_IException
  {
    private String _paramName;
    private Object _paramValue;

    public MITEBEX_ParameterException(Int64 code, String message) : base(code, message) { }

    public MITEBEX_ParameterException(Int64 code, String message, String parameterName) : base(code, message)
    { this._paramName = parameterName; _paramValue = null; }

    public MITEBEX_ParameterException(Int64 code, String message, String parameterName, Object parameterValue)
      : base(code, message) { this._paramName = parameterName; this._paramValue = parameterValue; }

    public MITEBEX_ParameterException(Int64 code, String message, Exception innerException)
      : base(code, message, innerException) { }

    public MITEBEX_ParameterException(Int64 code, String message, Exception innerException, String parameterName)
      : base(code, message, innerException) { this._paramName = parameterName; _paramValue = null; }

    public MITEBEX_ParameterException(Int64 code, String message, Exception innerException, String parameterName, Object parameterValue)
      : base(code, message, innerException) { this._paramName = parameterName; this._paramValue = parameterValue; }

    public String ParameterName { get { return this._paramName; } }
    public Object ParameterValue { get { return this._paramValue; } }

    public override string ToString()
    {
      return String.Format("Error in parameter {0} with value {1}{2}Details:{3}{4}",
        this._paramName, this._paramValue, Environment.NewLine, Environment.NewLine, base.ToString());

    }

  }


}

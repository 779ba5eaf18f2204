using System.Text;
using Due.Events;
using System.Xml.Serialization;
using System.Security.Cryptography;
using System.Windows.Controls;

using System.Windows.Threading;
using System.Windows;
using Due.Sys;
using Due.Sys.Diagnosys;

namespace Due.Utils {
  public enum Due_LogLevels {
    Debug,
    Info,
    Warning,
    Error,
    Fatal
  }

  public interface Due_ISuccess {
    bool Success { get; set;  }
  }


  public interface Due_IIsValid {
    bool IsValid { get; }
  }

  public interface Due_IIsWorking {
    bool IsWorking { get; }
  }

  public interface Due_IXmlSerializable {

    /// <summary>
    /// Serializa los datos del objeto a xml y los inserta en el stringbuilder indicado.
    /// </summary>
    void ToXml(StringBuilder sb);

    StringBuilder ToXml();

  }
}

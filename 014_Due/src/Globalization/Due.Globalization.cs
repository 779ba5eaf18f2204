/*
 * Declares two lookup contracts: a resource provider that returns raw objects, or strings with a
 * fallback, and a localized string source with an optional default.
 */
using System.Net.Mail;
using Due.Sys;
using Due.Graphics;
using Due.Security;
using System.Xml.Serialization;
using Due.Globalization;

namespace Due.Globalization {
  public interface Due_ILocalizedResourceProvider {
    object GetValue(string key);
    string GetString(string key, string defaultValue);
    string BaseName { get; }
  }

  public interface Due_ILocalizedStringProvider {
    string GetLocalizedString(string key, string defaultValue);
    string GetLocalizedString(string key);
  }

}

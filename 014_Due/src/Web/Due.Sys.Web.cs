/*
 * Declares the two request kinds, with Get as 0 and Post as 1.
 */
using Due.Events;
using Due.Utils;
using Due.Data.Filter;
using System.Net.Mail;
using Due.Sys;
using Due.Data;
using System.ServiceProcess;
using System.Web;
using Due.Web;

namespace Due.Web {
  public enum Due_PostType {
    Get,
    Post
  }

}

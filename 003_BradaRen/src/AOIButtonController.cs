/*
 * Bridges a native iButton HID driver to COM clients. DeviceOpen loads the driver with cb_key as
 * its key-in callback and starts a 100 ms timer. cb_key stores each reading as an uppercase hex
 * string in static fields shared with on_timer under mMutex. on_timer raises the logged-out event
 * when that string parses as zero, and the logged-in event otherwise. Progress and errors are
 * appended to the log file.
 */
namespace BradaRen;
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using System.Timers;
using Timer = System.Timers.Timer;

/// <summary>
/// With no class interface, COM clients reach the object only through AOIButtonMethod, and the two
/// events are matched by name to the AOIButtonEvents dispatch methods.
/// </summary>
[ClassInterface(ClassInterfaceType.None)]
[ComSourceInterfaces(typeof(AOIButtonEvents))]
[Guid("5856280C-3C02-4AC6-97AD-E295534A06ED")]
[ComVisible(true)]
[ProgId("AOIButtonController")]
public class AOIButtonController : AOIButtonMethod

{
    public delegate void CallBackKeyIn(IntPtr pBuffer, byte length);
    //eventi esposti
    public delegate void OnLoggedInDelegate(string codice);
    public delegate void OnLoggedOutDelegate(string codice);

    /// <summary>
    /// Last 8-byte reading copied from the driver buffer; it is static, so all instances share it.
    /// </summary>
    public static byte[] ibutton_data = new byte[8];
    public static string s_result = "none";
    /// <summary>
    /// Pending flag: cb_key sets it to 8 after each callback, and on_timer resets it to 0 on every
    /// tick.
    /// </summary>
    public static volatile int n_size = 0;
    public static Mutex mMutex = new Mutex(false);
    /// <summary>
    /// Holding the callback in a static field keeps the delegate reachable while the driver holds a
    /// pointer to it.
    /// </summary>
    public static CallBackKeyIn mCb = cb_key;
    public static Timer timer = new System.Timers.Timer();
    // the log file; the host's setting "logIbutton" points it elsewhere where c:/ can't be written
    private static readonly string LogFile = System.Configuration.ConfigurationManager.AppSettings["logIbutton"] ?? "c:/logIbutton.txt";

    private OnLoggedInDelegate m_OnLoggedIn;

    private OnLoggedOutDelegate m_OnLoggedOut;
    [DllImport("tg_lpu237_ibutton.dll", EntryPoint = "_XHidDev_LoadDriver@4")]
    public static extern bool XHidDev_LoadDriver(CallBackKeyIn cbOnKeyIn);

    [DllImport("tg_lpu237_ibutton.dll", EntryPoint = "_XHidDev_UnloadDriver@0")]
    public static extern void XHidDev_UnloadDriver();
    /// <summary>
    /// Combine builds a new delegate, and CompareExchange stores it only if m_OnLoggedIn still
    /// holds the value read; otherwise the loop retries, so concurrent subscriptions are not lost.
    /// </summary>
    public event OnLoggedInDelegate OnLoggedInEvent
    {
        add
        {
            OnLoggedInDelegate handlerIn;
            OnLoggedInDelegate tmpEventIn = m_OnLoggedIn;
            do
            {
                handlerIn = tmpEventIn;
                var newhandlerIn = (OnLoggedInDelegate)Delegate.Combine(handlerIn, value);
                tmpEventIn = Interlocked.CompareExchange(ref m_OnLoggedIn, newhandlerIn, handlerIn);
            } while (tmpEventIn != handlerIn);
        }
        remove
        {
            OnLoggedInDelegate handlerIn;
            OnLoggedInDelegate tmpEventIn = m_OnLoggedIn;
            do
            {
                handlerIn = tmpEventIn;
                var newhandlerIn = (OnLoggedInDelegate)Delegate.Remove(handlerIn, value);
                tmpEventIn = Interlocked.CompareExchange(ref m_OnLoggedIn, newhandlerIn, handlerIn);
            } while (tmpEventIn != handlerIn);
        }
    }

    /// <summary>
    /// Same compare-and-swap loop as OnLoggedInEvent, applied to m_OnLoggedOut.
    /// </summary>
    public event OnLoggedOutDelegate OnLoggedOutEvent
    {
        add
        {
            OnLoggedOutDelegate handlerOut;
            OnLoggedOutDelegate tmpEventOut = m_OnLoggedOut;
            do
            {
                handlerOut = tmpEventOut;
                var newhandlerOut = (OnLoggedOutDelegate)Delegate.Combine(handlerOut, value);
                tmpEventOut = Interlocked.CompareExchange(ref m_OnLoggedOut, newhandlerOut, handlerOut);
            } while (tmpEventOut != handlerOut);
        }
        remove
        {
            OnLoggedOutDelegate handlerOut;
            OnLoggedOutDelegate tmpEventOut = m_OnLoggedOut;
            do
            {
                handlerOut = tmpEventOut;
                var newhandlerOut = (OnLoggedOutDelegate)Delegate.Remove(handlerOut, value);
                tmpEventOut = Interlocked.CompareExchange(ref m_OnLoggedOut, newhandlerOut, handlerOut);
            } while (tmpEventOut != handlerOut);
        }
    }
    public AOIButtonController()
    {
        // The empty handlers keep both delegates non-null, so testLogin, testLogout, OnLoggedIn
        // and OnLoggedOut can invoke them without a null check.
        OnLoggedInEvent += voidIbuttonIn;
        OnLoggedOutEvent += voidIbuttonOut;

    }

    private void voidIbuttonIn(string param)
    {

    }
    private void voidIbuttonOut(string param)
    {

    }
    public Boolean DeviceOpen(string errorString)
    {
        using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
        {
            textFile.WriteLine("Device open...start.");
        }


        try
        {

            using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
            {
                textFile.WriteLine("Device open...try...");
            }

            if (XHidDev_LoadDriver(mCb))
            {
                using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
                {
                    textFile.WriteLine("Device open...ok...");
                }
                errorString = "";
                timer.Interval = 100;
                // Each successful call adds another on_timer subscription, and DeviceClose removes
                // one.
                timer.Elapsed += on_timer;
                timer.Start();
                return true;
            }
            else 
            { 
                using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
                {
                    textFile.WriteLine("Device open...error...");
                }
                errorString = "[ failure ] loading dll.";
                return false;
            }

        }
        catch
        {
            // Any exception from loading the native library is logged and reported as false.
            using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
            {
                textFile.WriteLine("Device open ... fatal error...");
            }
            errorString = "[ failure ] loading dll.";
            return false;
        }

    }
    public Boolean DeviceClose()
    {
        try
        {
            // If the native call throws, on_timer stays attached and the method returns false.
            XHidDev_UnloadDriver();
            timer.Elapsed -= on_timer;
            return true;
        }
        catch
        {
            return false;
        }

    }


    public void testLogin()
    {
        // Raises the logged-in event with a fixed code without reading the device.
        m_OnLoggedIn("testLogin");
    }
    public void testLogout()
    {
        m_OnLoggedOut("testLogOut");
    }
    /// <summary>
    /// Any exception thrown by a handler is written to the log instead of reaching the caller.
    /// </summary>
    public void OnLoggedIn(string code)
    {
        try
        {
            m_OnLoggedIn(code);
        }
        catch (Exception ex)
        {
            using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
            {
                textFile.WriteLine(ex.Message);
            }
        }
    }
    public void OnLoggedOut(string code)
    {
        try
        {
            m_OnLoggedOut(code);
        }
        catch (Exception ex)
        {
            using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
            {
                textFile.WriteLine(ex.Message);
            }
        }
    }
    /// <summary>
    /// An 8-byte report is copied byte by byte from the unmanaged buffer and hex-encoded, and any
    /// other length stores "failure". Both paths set n_size to 8, so the next tick dispatches
    /// whatever was stored.
    /// </summary>
    public static void cb_key(IntPtr pBuffer, byte length)
    {
        mMutex.WaitOne();

        if (length != 8)
        {
            s_result = "failure";
        }
        else
        {
            byte data;
            s_result = "";
            for (byte i = 0; i < length; i++)
            {
                data = Marshal.ReadByte(pBuffer, i);
                ibutton_data[i] = data;
            }
            s_result += ByteArrayToHexString(ibutton_data);
        }

        n_size = 8;

        mMutex.ReleaseMutex();
    }
    /// <summary>
    /// Each byte becomes two base-16 digits, left-padded with zero, and the result is uppercased;
    /// for example, {0x0A, 0xFF} gives "0AFF".
    /// </summary>
    private static string ByteArrayToHexString(byte[] data)
    {
        var sb = new System.Text.StringBuilder(data.Length * 3);
        foreach (var b in data)
            sb.Append(Convert.ToString(b, 16).PadLeft(2, '0'));
        return sb.ToString().ToUpper();
    }
    private void on_timer(object sender, ElapsedEventArgs e)
    {
        try
        {
            mMutex.WaitOne();
            if (n_size == 8)
            {
                double num;
                // Only a string that parses as zero counts as logout. "0000000000000000" fires the
                // logged-out event with "out". "00000000000000A1", "failure" and
                // "0100000000000000" all fire the logged-in event with the stored string.
                bool isNum = double.TryParse(s_result, out num);
                if (isNum && num == 0)
                {
                    using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
                    {
                        textFile.WriteLine(DateTime.Now.ToString() + " OnLoggedOutEvent");
                    }
                    if (m_OnLoggedOut != null)
                    {
                        m_OnLoggedOut("out");
                    }

                }
                else
                {
                    using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
                    {
                        textFile.WriteLine(DateTime.Now.ToString() + " OnLoggedInEvent");
                    }
                    if (m_OnLoggedIn != null)
                    {
                        m_OnLoggedIn(s_result);
                    }

                }

            }
            // The flag is cleared on every tick, so a stored reading is dispatched once.
            n_size = 0;


            mMutex.ReleaseMutex();
        }
        catch (Exception ex)
        {
            // Handlers run while mMutex is held, so an exception thrown after WaitOne arrives here
            // with the mutex still owned by this thread.
            mMutex.ReleaseMutex();

            using (System.IO.StreamWriter textFile = new System.IO.StreamWriter(LogFile, true))
            {
                textFile.WriteLine(ex.Message);
            }
        }
    }
}

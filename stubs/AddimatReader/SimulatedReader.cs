/*
 * Stands in for the Addimat USB waiter-lock key reader ("Addimat USB 2 Waiter Lock (serial)") that
 * 002_AddimatCOMWF reads through a virtual COM port. The simulated reader sits behind a
 * pseudo-terminal: the port is a link named after it (e.g. "COM7", where Mono's SerialPort opens
 * it), and COM7.name holds the friendly name that the setupapi stand-in lists it under.
 *
 * The reader sends the code of a key when it is put on the lock, and "OUT" when it is taken away,
 * each line ended by CR LF. Polled with ENQ '1' it answers the code of the key on the lock (or
 * "OUT"), with ENQ '9' the key's additional record (or "OUT"). Unplugging it removes the port;
 * plugging it in again brings the port back under the same name.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace AddimatReader
{
    public class SimulatedReader : IDisposable
    {
        public const string FriendlyName = "Addimat USB 2 Waiter Lock (serial)";

        private const byte ENQ = 0x05;
        private readonly object sync = new object();
        private readonly string portPath;
        private int master = -1;
        private int slave = -1;
        private Thread thread;
        private volatile bool running;
        private string keyCode;
        private string keyRecord;
        private int requests;

        public SimulatedReader(string portPath)
        {
            this.portPath = Path.GetFullPath(portPath);
        }

        public string PortPath { get { return portPath; } }

        /// <summary>Number of ENQ requests the reader has answered.</summary>
        public int Requests { get { return requests; } }

        public bool PluggedIn { get { return master >= 0; } }

        public void PlugIn()
        {
            lock (sync)
            {
                if (master >= 0)
                    return;
                master = posix_openpt(O_RDWR | O_NOCTTY);
                if (master < 0 || grantpt(master) != 0 || unlockpt(master) != 0)
                    throw new IOException("no pseudo-terminal: " + Marshal.GetLastWin32Error());
                StringBuilder name = new StringBuilder(128);
                ptsname_r(master, name, name.Capacity);
                // the reader side holds the port open in raw mode, so what it sends waits unchanged for the program
                slave = open(name.ToString(), O_RDWR | O_NOCTTY);
                byte[] termios = new byte[256];
                tcgetattr(slave, termios);
                cfmakeraw(termios);
                tcsetattr(slave, 0, termios);

                File.WriteAllText(portPath + ".name", FriendlyName + "\n");
                unlink(portPath);
                if (symlink(name.ToString(), portPath) != 0)
                    throw new IOException("cannot link " + portPath);

                running = true;
                thread = new Thread(Serve) { IsBackground = true, Name = "AddimatReader" };
                thread.Start();
            }
        }

        public void Unplug()
        {
            Thread serving;
            lock (sync)
            {
                if (master < 0)
                    return;
                running = false;
                serving = thread;
            }
            serving.Join();
            lock (sync)
            {
                unlink(portPath);
                close(slave);
                close(master);
                slave = master = -1;
            }
        }

        /// <summary>Puts a key on the lock: code is what ENQ1 and Standard mode give, record what ENQ9 gives.</summary>
        public void PutKey(string code, string record)
        {
            lock (sync)
            {
                keyCode = code;
                keyRecord = record;
                Send(code);
            }
        }

        public void TakeKey()
        {
            lock (sync)
            {
                keyCode = null;
                keyRecord = null;
                Send("OUT");
            }
        }

        public void Dispose()
        {
            Unplug();
            if (File.Exists(portPath + ".name"))
                File.Delete(portPath + ".name");
        }

        private void Send(string text)
        {
            if (master < 0)
                return;
            byte[] bytes = Encoding.ASCII.GetBytes(text + "\r\n");
            write(master, bytes, (IntPtr)bytes.Length);
        }

        private void Serve()
        {
            byte[] buffer = new byte[256];
            bool enq = false;
            while (running)
            {
                PollFd fd = new PollFd { fd = master, events = POLLIN };
                if (poll(ref fd, 1, 100) <= 0 || (fd.revents & POLLIN) == 0)
                    continue;
                long got = (long)read(master, buffer, (IntPtr)buffer.Length);
                lock (sync)
                {
                    for (long i = 0; i < got; i++)
                    {
                        if (buffer[i] == ENQ)
                        {
                            enq = true;
                            continue;
                        }
                        if (enq && buffer[i] == '1')
                        {
                            requests++;
                            Send(keyCode ?? "OUT");
                        }
                        else if (enq && buffer[i] == '9')
                        {
                            requests++;
                            Send(keyRecord ?? "OUT");
                        }
                        enq = false;
                    }
                }
            }
        }

        private const int O_RDWR = 2;
        private const int O_NOCTTY = 0x100;
        private const short POLLIN = 1;

        [StructLayout(LayoutKind.Sequential)]
        private struct PollFd
        {
            public int fd;
            public short events;
            public short revents;
        }

        [DllImport("libc", SetLastError = true)] private static extern int posix_openpt(int flags);
        [DllImport("libc")] private static extern int grantpt(int fd);
        [DllImport("libc")] private static extern int unlockpt(int fd);
        [DllImport("libc")] private static extern int ptsname_r(int fd, StringBuilder buf, int buflen);
        [DllImport("libc")] private static extern int open(string path, int flags);
        [DllImport("libc")] private static extern int close(int fd);
        [DllImport("libc")] private static extern int tcgetattr(int fd, byte[] termios);
        [DllImport("libc")] private static extern int tcsetattr(int fd, int action, byte[] termios);
        [DllImport("libc")] private static extern void cfmakeraw(byte[] termios);
        [DllImport("libc")] private static extern int symlink(string target, string link);
        [DllImport("libc")] private static extern int unlink(string path);
        [DllImport("libc")] private static extern int poll(ref PollFd fds, uint nfds, int timeout);
        [DllImport("libc")] private static extern IntPtr read(int fd, byte[] buf, IntPtr count);
        [DllImport("libc")] private static extern IntPtr write(int fd, byte[] buf, IntPtr count);
    }
}

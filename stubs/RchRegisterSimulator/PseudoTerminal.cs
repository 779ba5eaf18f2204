// A pseudo-terminal pair from the C library (posix_openpt): the register serves on the master side and the
// driver opens the slave device as its serial port.
namespace RchRegisterSimulator
{
    using System;
    using System.IO;
    using System.Runtime.InteropServices;

    internal static class PseudoTerminal
    {
        private const int O_RDWR = 2;
        private const int O_NOCTTY = 0x100;

        [DllImport("libc", SetLastError = true)]
        private static extern int posix_openpt(int flags);

        [DllImport("libc", SetLastError = true)]
        private static extern int grantpt(int fd);

        [DllImport("libc", SetLastError = true)]
        private static extern int unlockpt(int fd);

        [DllImport("libc")]
        private static extern IntPtr ptsname(int fd);

        [DllImport("libc", SetLastError = true)]
        private static extern int tcgetattr(int fd, byte[] termios);

        [DllImport("libc")]
        private static extern void cfmakeraw(byte[] termios);

        [DllImport("libc", SetLastError = true)]
        private static extern int tcsetattr(int fd, int optionalActions, byte[] termios);

        internal static Stream Open(out string device, out int slave)
        {
            int fd = posix_openpt(O_RDWR | O_NOCTTY);
            if (fd < 0 || grantpt(fd) != 0 || unlockpt(fd) != 0)
            {
                throw new IOException("pseudo-terminal not available: errno " + Marshal.GetLastWin32Error());
            }
            device = Marshal.PtrToStringAnsi(ptsname(fd));
            // Raw line: bytes pass unchanged, with no line editing, echo or control characters.
            byte[] termios = new byte[256];
            if (tcgetattr(fd, termios) != 0)
            {
                throw new IOException("tcgetattr: errno " + Marshal.GetLastWin32Error());
            }
            cfmakeraw(termios);
            tcsetattr(fd, 0, termios);
            // Holding the slave side open keeps the master readable while the driver opens and closes it.
            slave = Mono.Unix.Native.Syscall.open(device, Mono.Unix.Native.OpenFlags.O_RDWR | Mono.Unix.Native.OpenFlags.O_NOCTTY);
            return new Mono.Unix.UnixStream(fd, true);
        }
    }
}

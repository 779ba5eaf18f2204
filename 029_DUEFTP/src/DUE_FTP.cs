/*
 * Wraps FluentFTP in a COM-visible class so that a host can check, create and delete remote files
 * and folders, and copy files between the local disk and an FTP server. Init stores the host, port
 * and credentials and must be called first. Apart from closeConnection, each operation builds its
 * own short-lived FtpClient from those fields, runs its commands and disposes it when done. A
 * server failure raised as FtpCommandException makes an operation return false and leaves the
 * message and completion code in two shared fields, which GetErrorDescription and GetErrorCode
 * read back. Any other exception also stores its message but reaches the caller as an
 * InvalidOperationException.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;


#region  CONNECT TO PHP
using FluentFTP;
using System.Net;
using System.Net.Security;
#endregion


namespace DUE_FTP
{
    /// <summary>
    /// ClassInterfaceType.None exposes no generated class interface, so COM clients reach these
    /// members only through IDUE_FTP. The fixed Guid is the class identifier that clients create
    /// instances by, so changing it breaks existing registrations.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("D72D9C25-5A9F-438B-8F26-E0F3B5C7A09C")]
    public class DUE_FTP : IDUE_FTP
    {


        /// <summary>
        /// Each operation below declares its own local ftpClient, which hides this field. Only
        /// closeConnection reaches the field.
        /// </summary>
        FtpClient ftpClient;


        /// <summary>
        /// Connection settings are copied by Init and read by each operation when it configures its
        /// client. Until Init runs they hold default values (null and 0).
        /// </summary>
        string _host;
        int _port;
        string _username;
        string _password;

        /// <summary>
        /// These hold the last error and are shared by all operations. Only Init clears them, so a
        /// successful call leaves an earlier failure's text in place. A failure caught as a general
        /// exception updates the description but not the code, so the two fields can describe
        /// different calls.
        /// </summary>
        string _errorDescription;
        string _errorCode;


        #region

        /// <summary>
        /// Return Error Descripton
        /// </summary>
        public string GetErrorDescription()
        {
            return _errorDescription;
        }
        /// <summary>
        /// Return Error Code
        /// </summary>
        public string GetErrorCode()
        {
            return _errorCode;
        }

        /// <summary>
        /// Call this before any operation, and again to switch servers or accounts; it is also the
        /// only place the error fields are reset to empty strings.
        /// </summary>
        public void Init(string host, int port, string username, string password)
        {
            _host = host;
            _port = port;
            _username = username;
            _password = password;

            _errorDescription = "";
            _errorCode = "";
        }

        #endregion


        #region
        /// <summary>
        /// Check if file exist on FTP server
        /// </summary>
        public bool FileExist(string fileName)
        {
            // Anything not caught as FtpCommandException lands in this outer catch, which records
            // the message and throws an InvalidOperationException without it. Callers must
            // therefore read GetErrorDescription for the cause; the other operations repeat this
            // pattern.
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);
                        // No Connect() call precedes this query. A missing file returns false with
                        // no error recorded, the same value a command failure gives. To tell them
                        // apart, compare the error fields, keeping in mind that they are not reset
                        // between calls.
                        if (ftpClient.FileExists(fileName))
                        {
                            ftpClient.Disconnect();
                            return true;
                        }
                        else
                        {
                            ftpClient.Disconnect();
                            return false;
                        }

                    }
                    catch (FtpCommandException fex)
                    {
                        // The IsConnected guard skips Disconnect when the failure happened before
                        // a session was open.
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }
        /// <summary>
        /// Delete file trên FTP
        /// </summary>
        /// <param name="fileName">đường dẫn file trên FTP cần xóa</param>
        /// <returns>True nếu xóa thành công, false nếu xảy ra lỗi, GetErrorDescription de biết</returns>
        public bool DeleteFile(string fileName)
        {

            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);
                        //xoa
                        if (ftpClient.FileExists(fileName))
                        {
                            // This inner catch turns any exception from the delete or the
                            // disconnect into false and records only the description. _errorCode
                            // keeps whatever an earlier call left.
                            try
                            {
                                ftpClient.DeleteFile(fileName);
                                ftpClient.Disconnect();
                            }
                            catch (Exception ex)
                            {
                                _errorDescription = ex.Message;
                                return false;
                            }
                            return true;
                        }
                        else
                        {
                            // A file that is already absent counts as success, so deleting the
                            // same name twice returns true both times.
                            return true;
                        }

                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }

        #endregion


        #region
        /// <summary>
        /// Download File From FTP
        /// </summary>
        /// <param name="remoteFile">full path file on FTP></param>
        /// <param name="destinationFile">full path file on Local</param>
        public bool DownloadFile(string remoteFile, string destinationFile)
        {
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);
                        var destinatinFolder = Path.GetDirectoryName(destinationFile);
                        ftpClient.Connect();
                        // The local path is rebuilt from the folder part of destinationFile plus
                        // the remote file's name, joined with a backslash. For example, remoteFile
                        // "/out/a.txt" with destinationFile "C:\in\b.txt" writes "C:\in\a.txt".
                        string remoteFileName = string.Format("{0}\\{1}", destinatinFolder, Path.GetFileName(remoteFile));

                        // File.Create needs a buffer size of at least 1, so Math.Max turns a
                        // zero-length file's Length of 0 into 1. For a 5,000-byte file the buffer
                        // equals the file size. An existing local file at that path is
                        // overwritten.
                        using (Stream ftpStream = ftpClient.OpenRead(remoteFile))
                        using (FileStream outputStream = File.Create(remoteFileName, Math.Max(1, (int)ftpStream.Length)))
                        {
                            // The copy runs in 16 KB chunks until Read returns 0, which marks the
                            // end of the remote data.
                            byte[] buffer = new byte[16384];
                            int bytesRead;
                            while ((bytesRead = ftpStream.Read(buffer, 0, buffer.Length)) > 0)
                            {
                                outputStream.Write(buffer, 0, bytesRead);
                            }
                        }
                        // Once the data stream is closed, the server sends a transfer-complete
                        // reply on the control connection. Reading it here keeps replies in step
                        // with any later command.
                        ftpClient.GetReply();
                        ftpClient.Disconnect();
                        return true;
                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }


        /// <summary>
        /// Dowload file theo forder
        /// </summary>
        /// <param name="remoteFolder">full path folder on FTP></param>
        /// <param name="destinatinFolder">full path folder on Local</param>
        public bool DownloadFileInFolder(string remoteFolder, string destinatinFolder)
        {
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);

                        var remoteFile = remoteFolder;
                        var destFolder = destinatinFolder;

                        ftpClient.Connect();
                        if (ftpClient.IsConnected)
                        {
                            // Only the folder's immediate listing is read, and only entries typed
                            // File are copied. Subfolders and links are skipped, so the copy is
                            // not recursive.
                            FtpListItem[] objListItem = ftpClient.GetListing(remoteFile);
                            foreach (FtpListItem item in objListItem)
                            {
                                if (item.Type == FtpFileSystemObjectType.File)
                                {
                                    using (var ftpStream = ftpClient.OpenRead(item.FullName))
                                    {
                                        try
                                        {
                                            // Each file lands directly in destFolder under its
                                            // remote name; for example, "C:\out" and "a.txt" give
                                            // "C:\out\a.txt". Same-named local files are
                                            // overwritten.
                                            string remoteFileName = string.Format("{0}\\{1}", destFolder, Path.GetFileName(item.Name)); ;
                                            using (FileStream outputStream = File.Create(remoteFileName, Math.Max(1, (int)ftpStream.Length)))
                                            {
                                                byte[] buffer = new byte[16384];
                                                int bytesRead;
                                                while ((bytesRead = ftpStream.Read(buffer, 0, buffer.Length)) > 0)
                                                {
                                                    outputStream.Write(buffer, 0, bytesRead);
                                                }
                                            }
                                        }
                                        finally
                                        {
                                            // Closing the data stream before GetReply lets the
                                            // server finish the transfer and send its completion
                                            // reply. The Console.WriteLine only writes an empty
                                            // line.
                                            Console.WriteLine();
                                            ftpStream.Close();
                                        }
                                    }
                                    // The completion reply is read once per file, so the next
                                    // OpenRead starts on a control channel with no pending reply.
                                    ftpClient.GetReply();
                                }
                            }
                        }

                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        return true;
                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }

        #endregion

        #region
        /// <summary>
        /// Upload file to FTP
        /// </summary>
        /// <param name="remoteWorkingDirectory">Destination path</param>
        /// <param name="sourceFile">Original file</param>
        public bool UploadFile(string remoteWorkingDirectory, string sourceFile)
        {
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {

                        var remoteWorkingDirectoryx = remoteWorkingDirectory;
                        // GetFullPath resolves a relative sourceFile against the process's current
                        // directory. The remote target keeps only the file name, appended to the
                        // directory with a forward slash; for example, "/inbox" and
                        // "data\report.csv" give "/inbox/report.csv".
                        var sourceFileX = Path.GetFullPath(sourceFile);

                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);

                        ftpClient.Connect();

                        using (var fs = File.OpenRead(sourceFileX))
                        using (var os = ftpClient.OpenWrite(string.Format("{0}/{1}", remoteWorkingDirectoryx, Path.GetFileName(sourceFileX))))
                        {
                            // The upload is copied in 8 KB chunks until the local Read returns 0.
                            // An existing remote file of the same name is written through
                            // OpenWrite.
                            byte[] buffer = new byte[8192];
                            int bytesRead;

                            while ((bytesRead = fs.Read(buffer, 0, buffer.Length)) > 0)
                            {
                                os.Write(buffer, 0, bytesRead);
                            }

                        }
                        ftpClient.GetReply();
                        ftpClient.Disconnect();
                        return true;

                    }
                    catch (FtpCommandException fex)
                    {
                        // A command failure on the plain connection triggers one retry with a new
                        // client over explicit TLS. The retry uses the same settings, target path
                        // and copy loop.
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }

                        #region
                        #region AutoEncrypt
                        try
                        {
                            var ftpClientEncrypt = new FtpClient();
                            try
                            {
                                var remoteWorkingDirectoryE = remoteWorkingDirectory;
                                var sourceFileE = Path.GetFullPath(sourceFile);

                                ftpClientEncrypt.Host = _host;
                                ftpClientEncrypt.Port = _port;
                                ftpClientEncrypt.Credentials = new NetworkCredential(_username, _password);
                                // Explicit mode connects in plain text on the configured port and
                                // then upgrades the session to TLS before logging in.
                                ftpClientEncrypt.EncryptionMode = FtpEncryptionMode.Explicit;
                                // Certificate checking is delegated to the handler below, which
                                // decides whether the TLS session proceeds.
                                ftpClientEncrypt.ValidateCertificate += new FtpSslValidation(ftpClientEncrypt_ValidateCertificate);


                                ftpClientEncrypt.Connect();

                                //part to buffer
                                using (var fs = File.OpenRead(sourceFileE))
                                using (var os = ftpClientEncrypt.OpenWrite(string.Format("{0}/{1}", remoteWorkingDirectoryE, Path.GetFileName(sourceFileE))))
                                {
                                    byte[] buffer = new byte[8192];
                                    int bytesRead;
                                    while ((bytesRead = fs.Read(buffer, 0, buffer.Length)) > 0)
                                    {
                                        os.Write(buffer, 0, bytesRead);
                                    }
                                }
                                ftpClientEncrypt.GetReply();

                                ftpClientEncrypt.Disconnect();
                                return true;
                            }
                            catch (FtpCommandException fexE)
                            {
                                // If the retry also fails with a command error, its message and
                                // code replace those of the first attempt, and false is returned.
                                if (ftpClientEncrypt.IsConnected) { ftpClientEncrypt.Disconnect(); }

                                _errorDescription = fexE.Message;
                                _errorCode = fexE.CompletionCode;
                                return false;
                            }
                            finally { if (ftpClientEncrypt != null) { ftpClientEncrypt.Dispose(); } };
                        }
                        catch (Exception exE)
                        {
                            // Any other exception in the retry combines its message with the first
                            // failure's, prefixed by a space: for retry "X" and first failure "Y"
                            // the text is " XY". The exception thrown here is caught by the outer
                            // catch, which stores the same text and rethrows without it.
                            _errorDescription = exE.Message;
                            _errorDescription = " " + _errorDescription + fex.Message;
                            throw new InvalidOperationException(_errorDescription);
                        }
                        #endregion AutoEncrypt
                        #endregion
                    };
                }
            }
            catch (Exception ex) 
            { 
                
                _errorDescription = ex.Message; 
                throw new InvalidOperationException(); };
        }

        #endregion


        #region TEST CA
        /// <summary>
        /// FluentFTP calls this during the TLS handshake of the upload retry. The server
        /// certificate is accepted only when .NET reports SslPolicyErrors.None, so self-signed,
        /// untrusted or name-mismatched certificates make the retry fail.
        /// </summary>
        private void ftpClientEncrypt_ValidateCertificate(FtpClient control, FtpSslValidationEventArgs e)
        {
             e.Accept = e.PolicyErrors == SslPolicyErrors.None;
        }

        #endregion
        /// <summary>
        /// Create folder on FTP Server
        /// </summary>
        /// <param name="remoteWorkingDirectory">Path folder parent</param>
        /// <param name="remoteNameFolder">Name Folder</param>
        public bool CreateDirectory(string remoteWorkingDirectory, string remoteNameFolder)
        {
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);

                        // The working directory is changed first, so a relative remoteNameFolder
                        // is created beneath it. The true argument asks FluentFTP to force
                        // creation, including missing parents in a nested name such as "a/b".
                        ftpClient.SetWorkingDirectory(remoteWorkingDirectory);
                        ftpClient.CreateDirectory(remoteNameFolder, true);//giong MKDIR

                        ftpClient.Disconnect();
                        return true;
                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }
        /// <summary>
        /// Kiểm tra thư mục có trên FTP không
        /// </summary>
        /// <param name="remoteWorkingDirectory">Đường dẫn thư mục cần kiểm tra</param>
        public bool DirectoryExists(string remoteWorkingDirectory)
        {
            bool _b;
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);
                        // The result is returned directly, and a missing folder gives false with
                        // no error recorded. No Disconnect is called; the using block disposes the
                        // client.
                        _b = ftpClient.DirectoryExists(remoteWorkingDirectory);
                        return _b;
                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }
        /// <summary>
        /// Đóng kết nối FTP
        /// </summary>
        public bool closeConnection()
        {
            try
            {
                // This acts on the class field, not on any client an operation opened, because
                // those are already disposed when their method returns. Any exception becomes
                // false with its message stored.
                ftpClient.Disconnect();
                return true;
            }
            catch (Exception ex) { _errorDescription = ex.Message; return false; };
        }

        /// <summary>
        /// Delete Folder with FTP
        /// </summary>
        /// <param name="remoteFolder"></param>
        public bool DeleteFolder(string remoteFolder)
        {
            try
            {
                using (FtpClient ftpClient = new FtpClient())
                {
                    try
                    {
                        ftpClient.Host = _host;
                        ftpClient.Port = _port;
                        ftpClient.Credentials = new NetworkCredential(_username, _password);

                        if (ftpClient.DirectoryExists(remoteFolder))
                        {

                            // Files listed directly in the folder are deleted one by one before
                            // DeleteDirectory removes the folder. Entries of other types are left
                            // for DeleteDirectory to handle.
                            FtpListItem[] objListItem = ftpClient.GetListing(remoteFolder);
                            foreach (FtpListItem item in objListItem)
                            {
                                if (item.Type == FtpFileSystemObjectType.File)
                                {
                                    ftpClient.DeleteFile(item.FullName);
                                }
                            }
                            ftpClient.DeleteDirectory(remoteFolder);
                            return true;
                        }
                        else
                        {
                            // A folder that does not exist counts as success, matching
                            // DeleteFile's treatment of an absent file.
                            return true;
                        }

                    }
                    catch (FtpCommandException fex)
                    {
                        if (ftpClient.IsConnected) { ftpClient.Disconnect(); }
                        _errorDescription = fex.Message;
                        _errorCode = fex.CompletionCode;
                        return false;
                    };
                }
            }
            catch (Exception ex) { _errorDescription = ex.Message; throw new InvalidOperationException(); };
        }
    }
}

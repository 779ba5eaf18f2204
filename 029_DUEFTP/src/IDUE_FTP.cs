/*
 * Declares the dual COM interface that DUE_FTP implements. Late-bound clients can call it through
 * IDispatch and early-bound clients through its vtable.
 */
using System;
using System.Runtime.InteropServices;

using FluentFTP;
using System.Net.Cache;

namespace DUE_FTP
{
    /// <summary>
    /// Member order fixes the vtable slots that early-bound clients use, so new members go at the
    /// end.
    /// </summary>
    [Guid("3A5CAB14-D1C7-4BA7-984D-FAE7A6074BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IDUE_FTP
    {
        void Init(string host, int port, string username, string password);
        bool FileExist(string fileName);
        bool DownloadFile(string remoteFile, string destinationFile);
        bool DirectoryExists(string remoteWorkingDirectory);
        bool UploadFile(string remoteWorkingDirectory, string sourceFile);
        bool CreateDirectory(string remoteWorkingDirectory, string remoteNameFolder);
        string GetErrorDescription();
        bool closeConnection();
        bool DeleteFile(string fileName);
        bool DownloadFileInFolder(string remoteFolder, string destinatinFolder);
        bool DeleteFolder(string remoteFolder);
        string GetErrorCode();
    }
}

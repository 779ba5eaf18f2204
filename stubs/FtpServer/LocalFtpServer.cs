// Stand-in for the FTP server that DUE_FTP (029_DUEFTP) talks to: a plain FTP server on 127.0.0.1 serving one local
// folder to one user/password, built on the FubarDev.FtpServer package.
using System;
using System.Security.Claims;
using System.Threading;
using System.Threading.Tasks;
using FubarDev.FtpServer;
using FubarDev.FtpServer.AccountManagement;
using FubarDev.FtpServer.FileSystem.DotNet;
using Microsoft.Extensions.DependencyInjection;

namespace Stubs.FtpServer
{
    public sealed class LocalFtpServer : IDisposable
    {
        private readonly ServiceProvider services;
        private readonly IFtpServerHost host;

        public int Port { get; }

        public LocalFtpServer(string rootPath, int port, string userName, string password)
        {
            Port = port;
            var collection = new ServiceCollection();
            collection.Configure<DotNetFileSystemOptions>(o => o.RootPath = rootPath);
            collection.Configure<FtpServerOptions>(o => { o.ServerAddress = "127.0.0.1"; o.Port = port; });
            collection.AddSingleton<IMembershipProvider>(new SingleUserMembership(userName, password));
            collection.AddFtpServer(builder => builder.UseDotNetFileSystem());
            services = collection.BuildServiceProvider();
            host = services.GetRequiredService<IFtpServerHost>();
        }

        public void Start()
        {
            host.StartAsync(CancellationToken.None).GetAwaiter().GetResult();
        }

        public void Dispose()
        {
            host.StopAsync(CancellationToken.None).GetAwaiter().GetResult();
            services.Dispose();
        }

        private sealed class SingleUserMembership : IMembershipProvider
        {
            private readonly string userName;
            private readonly string password;

            public SingleUserMembership(string userName, string password)
            {
                this.userName = userName;
                this.password = password;
            }

            public Task<MemberValidationResult> ValidateUserAsync(string name, string pass)
            {
                if (name != userName || pass != password)
                    return Task.FromResult(new MemberValidationResult(MemberValidationStatus.InvalidLogin));
                var identity = new ClaimsIdentity(new[]
                {
                    new Claim(ClaimsIdentity.DefaultNameClaimType, name),
                    new Claim(ClaimsIdentity.DefaultRoleClaimType, "user"),
                }, "ftp");
                return Task.FromResult(new MemberValidationResult(MemberValidationStatus.AuthenticatedUser, new ClaimsPrincipal(identity)));
            }
        }
    }
}

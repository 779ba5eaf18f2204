using System;
using System.IO;
using Due.Compression;
using Due.Crypto;
using Xunit;

namespace Due.Tests
{
    public class CryptoTests
    {
        private static readonly byte[] TestKey = { 11, 22, 33, 44, 55, 66, 77, 88 };

        [Fact]
        public void Rc2EncryptedTextDecryptsBack()
        {
            var crypto = new Due_CryptographyManager();
            string encrypted = crypto.Encrypt("Tavolo 12 - coperti 4", TestKey);

            Assert.Matches("^[0-9A-F]+$", encrypted);
            Assert.Equal("Tavolo 12 - coperti 4", crypto.Decrypt(encrypted, TestKey));
        }

        [Fact]
        public void ShortTextIsPaddedForEncryptionAndUnpaddedOnDecryption()
        {
            var crypto = new Due_CryptographyManager();
            Assert.Equal("ab", crypto.Decrypt(crypto.Encrypt("ab", TestKey), TestKey));
            Assert.Null(crypto.Encrypt(null, TestKey));
        }

        [Fact]
        public void TextOfEightToElevenCharactersDecryptsWhole()
        {
            var crypto = new Due_CryptographyManager();
            Assert.Equal("Tavolo 12", crypto.Decrypt(crypto.Encrypt("Tavolo 12", TestKey), TestKey));
            Assert.Equal("Coperti: 10", crypto.Decrypt(crypto.Encrypt("Coperti: 10", TestKey), TestKey));
        }
    }

    public class CompressionTests
    {
        [Fact]
        public void FolderZippedAndDeflatedGivesTheSameFiles()
        {
            string root = Path.Combine(Path.GetTempPath(), "due_zip_" + Guid.NewGuid().ToString("N"));
            string source = Path.Combine(root, "source");
            Directory.CreateDirectory(Path.Combine(source, "sub"));
            File.WriteAllText(Path.Combine(source, "a.txt"), "first");
            File.WriteAllText(Path.Combine(source, "sub", "b.txt"), "second");

            var manager = new Due_CompressionManager();
            var zip = new FileInfo(Path.Combine(root, "out.zip"));
            manager.CompressFolder(source, zip, 7);
            manager.Deflate(zip, new DirectoryInfo(Path.Combine(root, "target")));

            Assert.Equal("first", File.ReadAllText(Path.Combine(root, "target", "a.txt")));
            Assert.Equal("second", File.ReadAllText(Path.Combine(root, "target", "sub", "b.txt")));
            Directory.Delete(root, true);
        }

        [Fact]
        public void DeflatingAMissingFileIsRefused()
        {
            var manager = new Due_CompressionManager();
            Assert.Throws<ArgumentException>(() => manager.Deflate(new FileInfo("/nonexistent/x.zip"), new DirectoryInfo(Path.GetTempPath())));
        }
    }
}

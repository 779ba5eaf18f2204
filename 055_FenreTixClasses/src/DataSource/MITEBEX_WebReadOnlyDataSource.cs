/*
 * Reads XML from a web address and supports nothing else. The key's string form is downloaded with
 * WebClient, read whole as text and parsed into its document element. Every save, delete,
 * existence, key-listing, backup, query, resource and authorization override throws, each with its
 * own code, and CheckIfDataSaveIsAllowed answers false.
 */
using System.IO;
using System.Linq;
using System.Net;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System;

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_WebReadOnlyDataSource : MITEBEX_DAL
    {
        public MITEBEX_WebReadOnlyDataSource(MITEBEX_IService environmentHook) : base(environmentHook)
        {
        }
        /// <summary>
        /// The answer ignores both the key and the identity.
        /// </summary>
        public override Boolean CheckIfDataSaveIsAllowed(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            return false;
        }

        /// <summary>
        /// The identity plays no part. The key's string form must be an address WebClient can open,
        /// and the whole response is read into one string before it is handed to the parser.
        /// </summary>
        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            WebClient wc = new WebClient();
            Stream s = wc.OpenRead(key.SafeCastToString());
            // StreamReader decodes as UTF-8 unless the body starts with a byte-order mark that
            // names another encoding.
            StreamReader sr = new StreamReader(s);
            String sOut = sr.ReadToEnd();
            s.Close();
            sr.Close();
            return MITEBEX_UtilsXml.GetDocumentElementFromXmlString(sOut);
        }
        /// <summary>
        /// Any call that asks this source for an authorization manager fails, because it has none.
        /// </summary>
        protected override MITEBEX_IAuthorizationManager GetAuthorizationManager()
        {
            throw new MITEBEX_InvalidOperationException(456023467 , "Not invokable on this implementation");
        }
        /// <summary>
        /// Writes are refused outright, in line with CheckIfDataSaveIsAllowed returning false.
        /// </summary>
        protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            throw new MITEBEX_InvalidOperationException(34234444, "Not invokable on this implementation");
        }

        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            throw new MITEBEX_InvalidOperationException(45602365456, "Not invokable on this implementation");
        }

        /// <summary>
        /// Callers asking whether data exists get an exception, not false.
        /// </summary>
        protected override Boolean ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            throw new MITEBEX_InvalidOperationException(4555467, "Not invokable on this implementation");
        }

        /// <summary>
        /// Keys cannot be listed from this source, and the call throws rather than returning an
        /// empty array.
        /// </summary>
        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            throw new MITEBEX_InvalidOperationException(3453464, "Not invokable on this implementation");
        }

        /// <summary>
        /// Backups are unsupported: listing, loading, deleting and checking them all throw.
        /// </summary>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            throw new MITEBEX_InvalidOperationException(456467, "Not invokable on this implementation");
        }

        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            throw new MITEBEX_InvalidOperationException(4589067, "Not invokable on this implementation");
        }

        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            throw new MITEBEX_InvalidOperationException(45604567, "Not invokable on this implementation");
        }

        /// <summary>
        /// Resource operations throw as well, so none of the folder-resource behaviour applies to
        /// this source.
        /// </summary>
        public override MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
        {
            throw new MITEBEX_InvalidOperationException(4560256745L, "Not invokable on this implementation");
        }

        public override MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, Boolean generateNewResourceCodeIfNotFound)
        {
            throw new MITEBEX_InvalidOperationException(456023467, "Not invokable on this implementation");
        }

        /// <summary>
        /// Queries throw before the predicate is ever called.
        /// </summary>
        public override IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity)
        {
            throw new MITEBEX_InvalidOperationException(45602356, "Not invokable on this implementation");
        }

        public override Boolean CheckBackupDataExistence(MITEBEX_IBackupCode backupKey)
        {
            throw new MITEBEX_InvalidOperationException(45674566, "Not invokable on this implementation");
        }

        public override MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent)
        {
            throw new MITEBEX_InvalidOperationException(45699566, "Not invokable on this implementation");
        }

        public override void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            throw new MITEBEX_InvalidOperationException(345656224610L, "Not invokable on this implementation");
        }

    }
}

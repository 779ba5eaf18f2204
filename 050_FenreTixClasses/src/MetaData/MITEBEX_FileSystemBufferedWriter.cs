using System;
using System.Windows.Forms;
using System.IO;
using log4net;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// Classes to write MITEBEX_IXmlSerializableDeserializable entities to a FileSystem buffer folder
    /// </summary>
    public abstract class MITEBEX_FileSystemBufferedWriter<T> : MITEBEX_XmlSerializableBufferedWriter<T>
        where T : MITEBEX_IXmlSerializableDeserializable
    {
        #region Members & Properties
        private DirectoryInfo _targetFolder;
        
        private String _fileNameFormat = "{0}";

        /// <summary>
        /// The nane of the file where the entities are going to be written in
        /// </summary>
        protected abstract String GetFileName();
        
        /// <summary>
        /// A standard String.Format string that will defines file names where entities will be written in : remember to call it with a 0 index argument
        /// like this ->file_name_base_{0}.ext
        /// </summary>
        public String FileNameFormat
        {
            get { return _fileNameFormat; }
            set 
            {
                if (value == null || value.IndexOf("{0}")==-1)
                    throw new MITEBEX_ArgumentException(557L, "value", "The file name format must contains the explicit String.Format token '{0}'");
                _fileNameFormat = value; 
            }
        }

        /// <summary>
        /// The target folder for serialization files
        /// </summary>
        public DirectoryInfo TargetFolder
        {
            get { return _targetFolder; }
            set 
            {
                if (value == null)
                    throw new MITEBEX_ArgumentNullException(558L, "value", "Cannot set an invalid target folder");

                _targetFolder = value;
            }
        }

        /// <summary>
        /// Gets the number of managed instances of T in this buffer 
        /// </summary>
        public Int32 Count
        {
            get { return this.Items.Count; }
        }
        #endregion Members & Properties

        #region Ctors
        public MITEBEX_FileSystemBufferedWriter(DirectoryInfo targetFolder, String fileNameFormat)
        {
            if (targetFolder == null)
                throw new MITEBEX_ArgumentNullException(556L, "targetFolder", "Cannot create a buffer with a null target folder");

            _targetFolder = targetFolder;

            if (System.Diagnostics.Debugger.IsAttached)
            {
                Console.WriteLine(GetType().Name + ": _targetFolder=" + _targetFolder);

            }

            _fileNameFormat = MITEBEX_Utils.SafeCastToString(fileNameFormat, "{0}");
            
        }
        #endregion Ctors
        
        #region Methods
        /// <summary>
        /// Flushes the stream with fileName to its backing store and clear the buffer
        /// </summary>
        public override void Flush()
        {
            String fileName = GetFileName();
            FileInfo fileInfo = new FileInfo(fileName);

            if (!fileInfo.Directory.Exists)
                fileInfo.Directory.Create();

            FileStream stream = new FileStream(fileInfo.FullName, FileMode.OpenOrCreate);
            this.Writer = new StreamWriter(stream);
            
            base.Flush();
        }

        /// <summary>
        /// Removes from the buffer folder all items that match the itemsFilesFilter with an appropriated string.Format cause will be used the FileNameFormat property
        /// </summary>
        /// <example>
        /// buffer.CleanUp(String.Format(buffer.FileNameFormat,"*"));
        /// </example>
        /// <param name="itemsFilesFilter">A filter to match the desired files that will be removed</param>
        /// <returns>True if the procedure complees without errors</returns>
        public bool CleanUp(String itemsFilesFilter)
        {
            try
            {
                bool returnsValue = true;
                String[] fileNames = Directory.GetFiles(this.TargetFolder.FullName, itemsFilesFilter);

                foreach (String fileName in fileNames)
                {
                    try
                    {
                        if (File.Exists(fileName))
                            File.Delete(fileName);
                    }
                    catch (Exception e)
                    {
                        Console.WriteLine(GetType().Name + ".CleanUp (1): " + e);
                        returnsValue = false;
                    }
                }
            
                return returnsValue;
            }
            catch (Exception e)
            {
                Console.WriteLine(GetType().Name + ".CleanUp (2): " + e);
                return false;
}
        }

        /// <summary>
        /// The string representaion of this instance
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return this.GetType().FullName + ": TargetFolder=" + this.TargetFolder + "; Target file=" + this.GetFileName();

        }
        #endregion Methods
    }

}

/*
 * Base class for diagnostic file generators. Execute rejects a null descriptor or folder with
 * InvalidOperationException and then calls the subclass's ExecuteFileGeneration, so overrides can
 * assume both arguments are set. Name defaults to the runtime type name and Description to an
 * empty string.
 */
using System;
using System.IO;

namespace Due.Sys.Diagnosys
{
    public abstract class Due_BaseDiagnosticFileGenerator : Due_IDiagnosticFileGenerator
    {
        #region Abstract methods
        public abstract FileInfo ExecuteFileGeneration(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder);
        #endregion

        public FileInfo Execute(Due_IAssemblyDescriptor assemblyDescriptor, DirectoryInfo destinationFolder)
        {
            if (assemblyDescriptor == null)
            {
                throw new InvalidOperationException("Cannot generate a diagnostic file without a valid assembly descriptor");
            }

            if (destinationFolder == null)
            {
                throw new InvalidOperationException("Cannot generate a diagnostic file without a valid destination folder");
            }


            return ExecuteFileGeneration(assemblyDescriptor, destinationFolder);
        }

        #region Properties (Due_IHasName, Due_IHasDescription)
        public virtual string Name
        {
            get
            {
                return GetType().Name;
            }
        }

        public virtual string Description
        {
            get
            {
                return string.Empty;
            }
        }

        public override string ToString()
        {
            // Example: the assembly generator gives 'Assembly: Genera un file ...', while a
            // generator whose Description has no content shows its name alone.
            string result = Name;

            if (Due.Utils.Due_StringUtils.HasContent(Description))
            {
                result += ": " + Description;
            }

            return result;
        }
        #endregion
    }
}

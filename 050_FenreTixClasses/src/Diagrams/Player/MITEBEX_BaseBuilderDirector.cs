/*
 * Runs a builder as a command. Execute checks the item and Builder, then calls Start, lets the
 * subclass's DriveBuilder feed the builder from the item and identity, and returns what End
 * produces. Builder must be set before Execute is called.
 */
using System;
using FenreTix.Classes.DesignPatterns.Builder;
using FenreTix.Classes.DesignPatterns.Command;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Diagrams.Player
{
    public abstract class MITEBEX_BaseBuilderDirector<ParamType, OutputType> : MITEBEX_IHasBuilder<OutputType>, MITEBEX_ICommand<ParamType, OutputType, MITEBEX_IIdentityProfile>
        where OutputType : class
    {
        protected abstract void DriveBuilder(ParamType item, MITEBEX_IIdentityProfile identity);

        #region IHasBuilder<OutputType> Members
        public MITEBEX_IBuilder<OutputType> Builder { get;set; }
        #endregion
        #region ICommand<ParamType, OutputType,MITEBEX_IIdentityProfile> Members
        public OutputType Execute(ParamType item, MITEBEX_IIdentityProfile identity)
        {
            if (item == null)
                throw new ArgumentNullException("item", "Cannot generate a new '" + typeof(OutputType).FullName + "' without a valid instance of '" + typeof(ParamType).FullName + "'");
            if (Builder == null)
                throw new InvalidOperationException("Cannot create a new '" + typeof(OutputType).FullName + "' without a valid instance of '" + typeof(MITEBEX_IBuilder<OutputType>).FullName + "'");
            try
            {
                Builder.Start(null);
                DriveBuilder(item,identity);
                return Builder.End();
            }
            catch (Exception ex)
            {
                // End is called on failure, so a builder that tracks a current instance is reset
                // and a later Execute can Start again. If End itself throws here, that exception
                // replaces the original.
                Builder.End();
                throw ex;
            }
        }
        #endregion
    }
}

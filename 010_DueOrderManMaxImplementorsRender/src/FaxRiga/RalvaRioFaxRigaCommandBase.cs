/*
 * Base class for fax-row commands. At construction it takes the comanda manager from the shared
 * pool. It also exposes fax image settings: resample width and height, and horizontal and vertical
 * flip. Each setting is read from the simple settings on its first access and then cached per
 * instance, so later changes to the settings are not seen by that instance.
 */
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxRiga
{
    public abstract class RalvaRioFaxRigaCommandBase : RalvaRioCommandBase
    {
        public RalvaRioFaxRigaCommandBase()
        {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        #region Properties

        /// <summary>
        /// These stay null until the matching property is first read, and after that they are never
        /// refreshed.
        /// </summary>
        private int? _lazyFaxResampleWidth;
        private int? _lazyFaxResampleHeight;
        protected Due_OrderManComandaManager _comandaManager;

        public int FaxResampleWidth
        {
            get
            {
                if (!_lazyFaxResampleWidth.HasValue)
                {
                    // Passes 160 as the fallback and bounds the result to 10..240, so a configured
                    // 500 becomes 240 and 5 becomes 10.
                    _lazyFaxResampleWidth = GetSimpleSetting("FaxResampleWidth").ToInt32Nullable(160).Value.Constraint(10, 240);
                }
                return _lazyFaxResampleWidth.Value;
            }
        }

        private bool? _lazyFaxFlipX;
        public bool FaxFlipX
        {
            get
            {
                if (!_lazyFaxFlipX.HasValue)
                {
                    // The flips fall back to false, and the first value read is kept for the
                    // lifetime of the instance.
                    _lazyFaxFlipX = GetSimpleSetting("FaxFlipX").ToBoolNullable(false);
                }
                return _lazyFaxFlipX.Value;
            }
        }

        private bool? _lazyFaxFlipY;
        public bool FaxFlipY
        {
            get
            {
                if (!_lazyFaxFlipY.HasValue)
                {
                    _lazyFaxFlipY = GetSimpleSetting("FaxFlipY").ToBoolNullable(false);
                }
                return _lazyFaxFlipY.Value;
            }
        }

        public int FaxResampleHeight
        {
            get
            {
                if (!_lazyFaxResampleHeight.HasValue)
                {
                    // Same rule as the width, applied separately, so width and height can differ,
                    // for example 200 by 120.
                    _lazyFaxResampleHeight = GetSimpleSetting("FaxResampleHeight").ToInt32Nullable(160).Value.Constraint(10, 240);
                }
                return _lazyFaxResampleHeight.Value;
            }
        }
        #endregion Properties
    }
}

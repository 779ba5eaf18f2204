using Due.OrderMan.Core;
using Due.OrderMan.DAL;
using Due.Sys;
using log4net;
using System.Text;

namespace Due.OrderMan.Max.Implementors.Rendering
{
    public class RalvaRioDevicesManager : Due_BaseManager
    {
        #region Fields

        private static log4net.ILog _log = LogManager.GetLogger(typeof(RalvaRioDevicesManager));
        private Due_OrderManDevicesList _devices = new Due_OrderManDevicesList();

        private static Due_OrderManDAL _lazyDAL;

        #endregion

        #region Properties

        public Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                {
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }
                return _lazyDAL;
            }
        }

        /// <summary>
        /// Evento generato quando un nuovo riferimento ad un dispositivo viene aggiunto
        /// </summary>
        public Due_OrderManDevicesListEvent DeviceAdded { get; set; }

        /// <summary>
        /// Evento generato quando un riferimento ad un dispositivo viene rimosso
        /// </summary>
        public Due_OrderManDevicesListEvent DeviceRemoved { get; set; }

        /// <summary>
        /// Restituisce la lista interna dei dispositivi
        /// </summary>
        public Due_OrderManDevicesList Devices
        {
            get
            {
                return _devices;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Inizializza e inscrive gli eventi
        /// </summary>
        public RalvaRioDevicesManager()
        {
            Devices.Added += OnDeviceAdded;
            Devices.Removed += OnDeviceRemoved;
        }

        /// <summary>
        /// Restiruisce il dispositivo in base al suo seriale, null se non presente
        /// </summary>
        public Due_OrderManDevice GetDevice(int serialNumber)
        {
            Due_OrderManDevice result;
            if (!Devices.TryGetValue(serialNumber, out result))
            {
                return null;
            }
            return result;
        }

        /// <summary>
        /// Crea un nuovo dispositivo
        /// </summary>
        public Due_OrderManDevice GetNewDevice(int serialNumber, string model, bool checkIfValidSerialNumber)
        {
            // effettua il controllo solo se richiesto
            if (checkIfValidSerialNumber && !DAL.IsSupportedDeviceSerialNumber(serialNumber))
            {
                return null;
            }

            return new Due_OrderManDevice(serialNumber, model);
        }


        private void OnDeviceAdded(object sender, Due_OrderManDevicesListEventArgs args)
        {
            if (DeviceAdded != null)
            {
                DeviceAdded(sender, args);
            }
        }

        private void OnDeviceRemoved(object sender, Due_OrderManDevicesListEventArgs args)
        {
            if (DeviceRemoved != null)
            {
                DeviceRemoved(sender, args);
            }
        }

        /// <summary>
        /// Restituisce lo stato dei dispositivi nella forma &lt;Seriale , Stato&gt;
        /// </summary>
        public StringBuilder GetDevicesState()
        {
            return Devices.GetDevicesStates();
        }

        #endregion
    }
}

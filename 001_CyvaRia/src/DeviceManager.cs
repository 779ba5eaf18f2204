/*
 * Lists the devices of the Windows "ports" setup class through setupapi.dll, reads each device's
 * friendly name, and can enable or disable one port device picked by that name.
 * GetConnectedComPorts calls EnumeratePorts with rising indexes, joins the names with ";" and
 * passes the text to GetComPortNames, which extracts the COM numbers of names that start with a
 * given device name. EnableDeviceState repeats the same lookup inline until a friendly name
 * matches exactly, then ChangeIt sends a DIF_PROPERTYCHANGE request through the class installer.
 * Failures come back as an empty string, a negative code or false, because each worker method
 * catches its own exceptions.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;
using Microsoft.Win32.SafeHandles;

namespace CyvaRia 
{
    public class DeviceManager
    {
        //IMPORTS FROM WINDLL FOR ENUMERATING FAKE SERIAL PORTS AND RETURNING THEIR ACTUAL PORT NUMBERS
        private const int DIGCF_PRESENT = 0x00000002;
        /// <summary>
        /// Used both as the StringBuilder capacity and as the buffer size declared to the native
        /// property read, so the two values must stay equal.
        /// </summary>
        private const int MAX_DEV_LEN = 1000;
        /// <summary>
        /// The property read for each device; GetComPortNames expects its value in the form "Name
        /// (COMn)".
        /// </summary>
        private const int SPDRP_FRIENDLYNAME = (12);	//FRIENDLY NAME
        private const int SPDRP_DEVICEDESC = (0x00000000);
 
        [DllImport("setupapi.dll")]
        static extern bool SetupDiClassGuidsFromNameA
        (
          string ClassN,
          ref Guid guids,
          UInt32 ClassNameSize,
          ref UInt32 ReqSize
        );

        [DllImport("setupapi.dll")]
        static extern IntPtr SetupDiGetClassDevsA
        (
          ref Guid ClassGuid,
          uint Enumerator,
          IntPtr hwndParent,
          UInt32 Flags
        );

        [DllImport("setupapi.dll", SetLastError = true, CharSet = CharSet.Auto)]
        private static extern bool SetupDiSetClassInstallParams
        (
            IntPtr DeviceInfoSet,
            IntPtr DeviceInfoData,
            IntPtr ClassInstallParams,
            int ClassInstallParamsSize
        );

        /// <summary>
        /// Declared as a class so it is passed by reference to the native calls; the field order
        /// must match the native structure, and cbSize is set per bitness before use.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private class SP_DEVINFO_DATA
        {
            public int cbSize;
            public Guid ClassGuid;
            public int DevInst;
            public UInt64 Reserved;
        }

        [DllImport("setupapi.dll")]
        static extern bool SetupDiEnumDeviceInfo
        (
          IntPtr DeviceInfoSet,
          UInt32 MemberIndex,
          SP_DEVINFO_DATA DeviceInfoData
        );

        [DllImport("setupapi.dll", CharSet = CharSet.Auto)]
        private static extern bool SetupDiCallClassInstaller
        (
            UInt32 InstallFunction,
            IntPtr DeviceInfoSet,
            IntPtr DeviceInfoData
        );

        [DllImport("setupapi.dll")]
        static extern bool SetupDiDestroyDeviceInfoList
        (
            IntPtr DeviceInfoSet
        );

        [DllImport("setupapi.dll")]
        static extern bool SetupDiGetDeviceRegistryPropertyA
        (
            IntPtr DeviceInfoSet,
            SP_DEVINFO_DATA DeviceInfoData,
            uint Property,
            uint PropertyRegDataType,
            StringBuilder PropertyBuffer,
            UInt32 PropertyBufferSize,
            IntPtr RequiredSize
        );
        
        /// <summary>
        /// The values placed in SP_PROPCHANGE_PARAMS by ChangeIt: the installer function code, the
        /// new state, and whether the change is global or for the current hardware profile.
        /// </summary>
        const int DIF_PROPERTYCHANGE = (0x00000012); //property change types
        const int DICS_ENABLE = 1;
        const int DICS_DISABLE = 2;
        const int DICS_FLAG_GLOBAL = 0x00000001;
       	const int DICS_FLAG_CONFIGSPECIFIC = 0x00000002;

        [StructLayout(LayoutKind.Sequential)]
        private class SP_CLASSINSTALL_HEADER
        {
            public int cbSize;
            public int InstallFunction;
        }

        /// <summary>
        /// The header is created with the object so ChangeIt can fill its fields directly before
        /// StructureToPtr copies the whole thing to unmanaged memory.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private class SP_PROPCHANGE_PARAMS
        {
            public SP_CLASSINSTALL_HEADER ClassInstallHeader = new SP_CLASSINSTALL_HEADER();
	        public int  StateChange;      
	        public int  Scope;
            public int HwProfile;
        }

        /// <summary>
        /// Returns "COM#;" entries for the ports whose friendly name begins with UsbDeviceName, in
        /// ascending order and without duplicates, or "" if none match.
        /// </summary>
        public static string GetConnectedComPorts(string UsbDeviceName) 
        {
            StringBuilder deviceName = new StringBuilder("");
            uint k = 0;
            int error;
            string deviceNames = "";
            //device enumeration loop. Loops through all the coms on from the currently installed devices
            do
            {
                error = EnumeratePorts(k, "ports", deviceName);
                k++;
                // Every name is followed by ";", which GetComPortNames uses as the end marker of
                // each name.
                deviceNames += deviceName.ToString();
                deviceNames = deviceNames + ";";
            } while (error == 0);
            return (GetComPortNames(deviceNames, UsbDeviceName));
        }

        /// <summary>
        /// Parses the joined names in two passes: first collecting the number text, then sizing a
        /// flag array by the largest number and setting one flag per distinct port.
        /// </summary>
        private static string GetComPortNames(string ports, string UsbDeviceName)
        {
            string mysnls = "";//List all serial numbers space delimited
            string comList = "";//String to Store serial list
            try
            {
                //Split all the ports into a single array.
                if (ports != null)
                {
                    while (ports.Contains(UsbDeviceName))
                    {
                        int len = UsbDeviceName.Length;
                        // Each pass finds the next "Name (COM" and cuts off everything before it,
                        // so the same entry is not found again.
                        int idx1 = ports.IndexOf(UsbDeviceName + " (COM");
                        ports = ports.Substring(idx1);
                        int idx2 = ports.IndexOf(";");
                        // Starts len + 5 characters in to skip the name and " (COM", and takes
                        // idx2 - len - 6 characters to drop the ")". Example: "USB Serial
                        // (COM12);" gives len 10 and idx2 18, so it takes 2 characters from index
                        // 15, which is "12".
                        mysnls += ports.Substring(len + 5, idx2 - len - 6);
                        mysnls += ";";
                        // Keeps only the text after this entry's ";" for the next pass.
                        ports = ports.Substring(idx2 + 1);
                    }
                }
                // The trailing ";" leaves an empty last element, which the Length checks below
                // skip.
                string[] numbers_ = mysnls.Split(';');
                int maxnum = 0;
                foreach(string numb in numbers_)
                {
                    if (numb.Length > 0)
                    {
                        int valnumb = int.Parse(numb);
                        if (valnumb > maxnum)
                        {
                            maxnum = valnumb;
                        }
                    }
                }
                // Indexed directly by COM number, so the size must be the largest number plus one.
                bool[] serials = new bool[maxnum + 1];//save information about com number everything starts at false, set to true once we know it exists
                Array.Clear(serials, 0, maxnum);
                //Remove any reoccurring serial numbers no need to be warned more than once
                int usedports = 0;
                foreach (string numbb in numbers_)
                {
                    if (numbb.Length > 0)
                    {
                        int valnumb = int.Parse(numbb);
                        if (!serials[valnumb])
                        {
                            serials[valnumb] = true;
                            usedports++;
                        }

                    }
                }
                if (usedports == 0)
                {
                    return ("");//no port number so return empty string
                }
                // Scanning the flags upward gives sorted output. Example: "7;3;7;" sets flags 3
                // and 7 and yields "COM3;COM7;".
                for (int i = 1; i <= serials.GetUpperBound(0); i++)
                {
                    if (serials[i])
                    {
                        comList = comList + "COM" + i + ";";//format everything into "COM#;"
                    }
                }
            }
            catch (Exception e)
            {
            }
            // comList is filled only after all numbers have parsed, so if int.Parse throws on text
            // that is not a number, the result is "".
            return (comList);
        }

        /// <summary>
        /// Reads the friendly name of the device at DeviceIndex into the caller's DeviceName. It
        /// returns 0 on success, -2 if the class name gives no GUID, -3 for an invalid device list
        /// handle, -1 when no device exists at the index, -4 if the name read fails and -5 on an
        /// exception.
        /// </summary>
        private static int EnumeratePorts(uint DeviceIndex, string ClassName, StringBuilder DeviceName)
        {
            uint ReqSize = 0;
            Guid guids = Guid.Empty;
            Guid[] myguids = new Guid[1];
            IntPtr hDevInfo;
            SP_DEVINFO_DATA devInfoData = new SP_DEVINFO_DATA();
            try
            {
                // The first call passes a size of 0, so it only reports in ReqSize how many GUIDs
                // the class name maps to; 0 means the name matched no class.
                bool result = SetupDiClassGuidsFromNameA(ClassName, ref myguids[0], ReqSize, ref ReqSize);
                if (ReqSize == 0)
                {
                    DeviceName = new StringBuilder("");
                    return (-2); //no more devices
                }
                if (!result)
                {
                    // Resizes to the reported count and retries. Only the first GUID is used
                    // below.
                    myguids = new Guid[ReqSize + 0];
                    result = SetupDiClassGuidsFromNameA(ClassName, ref myguids[0], ReqSize, ref ReqSize);
                    if ((!result) || ReqSize == 0)
                    {
                        DeviceName = new StringBuilder("");
                        return (-2); //again... no more devices
                    }
                }
                hDevInfo = SetupDiGetClassDevsA(ref myguids[0], 0, (System.IntPtr)0, DIGCF_PRESENT);// Change the flags to ENUMERATE_ALL_DEVICES & DIGCF_PRESENT the return all possible  devices
                // A value of -1 is the invalid handle value that SetupDiGetClassDevsA returns on
                // failure.
                if (hDevInfo.ToInt64() == -1)
                {
                    DeviceName = new StringBuilder("");
                    return (-3);
                }

                // SetupAPI checks cbSize against the native structure size for the process bitness
                // and fails the call if it is wrong.
                devInfoData.cbSize = IntPtr.Size == 8 ? 32 : 28; //4 + 16 + 4 + 4 in 32 bit; 4 + 16 + 4 + 4 padding + 8 in 64 bit
                devInfoData.DevInst = 0;      // devInfo not initialized
                devInfoData.ClassGuid = Guid.Empty;    // devInfo not initialized
                devInfoData.Reserved = 0;     // devInfo not initialized

                // Fails once DeviceIndex passes the last device in the set; the -1 result ends the
                // caller's loop.
                result = SetupDiEnumDeviceInfo(hDevInfo, DeviceIndex, devInfoData);
                if (!result)
                {
                    // SetupDiEnumDeviceInfo failed
                    SetupDiDestroyDeviceInfoList(hDevInfo);
                    DeviceName = new StringBuilder("");
                    return (-1);
                }

                // The capacity is raised before the call so that the buffer matches the
                // MAX_DEV_LEN size declared to the native read.
                DeviceName.Capacity = MAX_DEV_LEN;
                result = SetupDiGetDeviceRegistryPropertyA(hDevInfo, devInfoData, SPDRP_FRIENDLYNAME, 0, DeviceName, MAX_DEV_LEN, (System.IntPtr)0);
                if (!result)
                {
                    // SetupDiGetDeviceRegistryProperty failed
                    SetupDiDestroyDeviceInfoList(hDevInfo);
                    DeviceName = new StringBuilder("");
                    return (-4);
                }
            }
            catch (Exception e)
            {
                return (-5); // the device API failed: no more devices
            }
            return (0);
        }

        
        /// <summary>
        /// Walks the present port devices by index and compares each friendly name with
        /// DeviceToChange. It returns true only when a device matched and ChangeIt succeeded;
        /// reaching the end of the list, any SetupAPI error or an exception gives false.
        /// </summary>
        public static bool EnableDeviceState(string DeviceToChange, bool bEnable)
        {
            string ClassName = "ports";
            uint DeviceIndex = 0;
            bool result = false;
            int error = 0;
            StringBuilder DeviceName = new StringBuilder("");
            try
            {
                do
                {
                    // The class GUID and device list are requested again on every pass, one pass
                    // per device index.
                    Guid guids = Guid.Empty;
                    uint ReqSize = 0;
                    Guid[] myguids = new Guid[1];
                    IntPtr hDevInfo;
                    SP_DEVINFO_DATA devInfoData = new SP_DEVINFO_DATA();
                    result = SetupDiClassGuidsFromNameA(ClassName, ref myguids[0], ReqSize, ref ReqSize);
                    if (ReqSize == 0)
                    {
                        error = -2; //no more devices
                        break;
                    }
                    if (!result)
                    {
                        myguids = new Guid[ReqSize + 0];
                        result = SetupDiClassGuidsFromNameA(ClassName, ref myguids[0], ReqSize, ref ReqSize);
                        if ((!result) || ReqSize == 0)
                        {
                            error = -2; //again... no more devices
                            break;
                        }
                    }

                    hDevInfo = SetupDiGetClassDevsA(ref myguids[0], 0, (System.IntPtr)0, DIGCF_PRESENT);// Change the flags to ENUMERATE_ALL_DEVICES & DIGCF_PRESENT the return all possible  devices
                    if (hDevInfo.ToInt64() == -1)
                    {
                        DeviceName = new StringBuilder("");
                        error = -3;
                        break;
                    }

                    devInfoData.cbSize = IntPtr.Size == 8 ? 32 : 28; //4 + 16 + 4 + 4 in 32 bit; 4 + 16 + 4 + 4 padding + 8 in 64 bit
                    devInfoData.DevInst = 0;      // devInfo not initialized
                    devInfoData.ClassGuid = Guid.Empty;    // devInfo not initialized
                    devInfoData.Reserved = 0;     // devInfo not initialized

                    result = SetupDiEnumDeviceInfo(hDevInfo, DeviceIndex, devInfoData);
                    if (!result)
                    {
                        // SetupDiEnumDeviceInfo failed
                        SetupDiDestroyDeviceInfoList(hDevInfo);
                        error = -1;
                        break;
                    }

                    DeviceName.Capacity = MAX_DEV_LEN;
                    result = SetupDiGetDeviceRegistryPropertyA(hDevInfo, devInfoData, SPDRP_FRIENDLYNAME, 0, DeviceName, MAX_DEV_LEN, (System.IntPtr)0);
                    if (!result)
                    {
                        // SetupDiGetDeviceRegistryProperty failed
                        SetupDiDestroyDeviceInfoList(hDevInfo);
                        error = -4;
                        break;
                    }

                    // CompareTo makes a culture-sensitive comparison and returns 0 on equality, so
                    // the whole friendly name, including its "(COMn)" part, must match.
                    if (DeviceName.ToString().CompareTo(DeviceToChange) == 0)
                    {
                        result = ChangeIt(hDevInfo, devInfoData, bEnable);
                        if (!result)
                        {
                            error = -5;
                            break;
                        }
                        return true;
                    }
                    // Resets error so the loop goes on to the next index; any failure above leaves
                    // the loop through break with a nonzero error.
                    DeviceIndex++;
                    error = 0;
                } while (error == 0);
            }
            catch (Exception e)
            {
                return false;
            }
            return false;
        }

        /// <summary>
        /// Fills SP_PROPCHANGE_PARAMS, copies it and devInfoData to unmanaged memory, sets it as
        /// the class install parameters for the device and runs DIF_PROPERTYCHANGE. Enabling first
        /// sends a global-scope request and then a profile-specific one, while disabling sends only
        /// the profile-specific one.
        /// </summary>
        private static bool ChangeIt(IntPtr hDevInfo, SP_DEVINFO_DATA devInfoData, bool bEnable)
        {
            try
            {
                SP_PROPCHANGE_PARAMS restartOptions = new SP_PROPCHANGE_PARAMS();
                if (bEnable)
                {
                    // cbSize holds the size of the header alone, not of the whole parameter block.
                    restartOptions.ClassInstallHeader.cbSize = Marshal.SizeOf(typeof(SP_CLASSINSTALL_HEADER));
                    restartOptions.ClassInstallHeader.InstallFunction = DIF_PROPERTYCHANGE;
                    restartOptions.StateChange = DICS_ENABLE;
                    restartOptions.Scope = DICS_FLAG_GLOBAL;
                    restartOptions.HwProfile = 0;

                    // This block handles the global-scope enable request inside the enable branch.
                    int outsize = Marshal.SizeOf(restartOptions);
                    IntPtr outdata = Marshal.AllocHGlobal(outsize);
                    Marshal.StructureToPtr(restartOptions, outdata, true);

                    int devsize = Marshal.SizeOf(devInfoData);
                    IntPtr device = Marshal.AllocHGlobal(devsize);
                    
                    if (SetupDiSetClassInstallParams(hDevInfo, device, outdata, Marshal.SizeOf(typeof(SP_PROPCHANGE_PARAMS))))
                    {
                        SetupDiCallClassInstaller(DIF_PROPERTYCHANGE, hDevInfo, device);
                    }
                    // Sets up the second, profile-specific enable request, which the shared code
                    // below sends.
                    restartOptions.ClassInstallHeader.cbSize = Marshal.SizeOf(typeof(SP_CLASSINSTALL_HEADER));
                    restartOptions.ClassInstallHeader.InstallFunction = DIF_PROPERTYCHANGE;
                    restartOptions.StateChange = DICS_ENABLE;
                    restartOptions.Scope = DICS_FLAG_CONFIGSPECIFIC;
                    restartOptions.HwProfile = 0;
                }
                else
                {
                    restartOptions.ClassInstallHeader.cbSize = Marshal.SizeOf(typeof(SP_CLASSINSTALL_HEADER));
                    restartOptions.ClassInstallHeader.InstallFunction = DIF_PROPERTYCHANGE;
                    restartOptions.StateChange = DICS_DISABLE;
                    restartOptions.Scope = DICS_FLAG_CONFIGSPECIFIC;
                    restartOptions.HwProfile = 0;
                }

                int size = Marshal.SizeOf(restartOptions);
                IntPtr data = Marshal.AllocHGlobal(size);
                Marshal.StructureToPtr(restartOptions, data, true);

                int size2 = Marshal.SizeOf(devInfoData);
                IntPtr nv = Marshal.AllocHGlobal(size2);
                // The copied structure carries the DevInst that SetupDiEnumDeviceInfo filled in,
                // which tells SetupAPI which device in hDevInfo to change.
                Marshal.StructureToPtr(devInfoData, nv, true);

                bool bSetClassInstallParamsSuccess = SetupDiSetClassInstallParams(hDevInfo, nv, data, Marshal.SizeOf(typeof(SP_PROPCHANGE_PARAMS)));
                // The class installer is called even when setting the parameters failed; both
                // results are checked together afterwards.
                bool bCallClassInstallerSuccess = SetupDiCallClassInstaller(DIF_PROPERTYCHANGE, hDevInfo, nv);

                // The method reports success only when both the parameter set and the installer
                // call returned true.
                if (!bSetClassInstallParamsSuccess || !bCallClassInstallerSuccess)
                {
                    return false; //not success
                }
                return true; //there was success!
            }
            catch(Exception e)
            {
                return false;
            }
        }

    }
}

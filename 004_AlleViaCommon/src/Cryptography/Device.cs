/*
 * Reads hardware descriptions from WMI and hashes identity strings. For a requested DeviceType,
 * GetAllDevices maps the type to a WMI class name and to a list of property names chosen by hash
 * version. It then enumerates every instance of that class and builds one Device per instance,
 * holding name/value pairs in the listed order. DeviceID holds an identity string and turns it
 * into hex text by joining three hashes of its ASCII bytes, each made with its own seeded
 * permutation table. Comparison orders DeviceIDs by that text.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Management;
using System.Text;

using AlleVia.Common.Extensions;

namespace AlleVia.Common.Cryptography
{
    /// <summary>
    /// An immutable name/value pair read from one WMI instance; Value is null when the property
    /// could not be read.
    /// </summary>
    public class DeviceProperty
    {
        public object Value { get; private set; }
        public string Name { get; private set; }

        public DeviceProperty(string name, object value)
        {
            this.Value = value;
            this.Name = name;
        }

        /// <summary>
        /// Gives the value's own text, or an empty string for a null value, so a missing reading
        /// becomes empty text rather than a null reference.
        /// </summary>
        public override string ToString()
        {
            if (Value != null)
                return Value.ToString();
            else
                return string.Empty;
        }
    }

    /// <summary>
    /// One hardware instance of a given type with the properties read for it; instances are created
    /// only by GetDevicesWithProperties, since the constructor is private.
    /// </summary>
    public class Device
    {
        #region DeviceType Enum

        public enum DeviceType
        {
            Processor,
            BIOS,
            DiskDrive,
            BaseBoard,
            VideoController,
            NetworkAdapter,
            PhysicalMemory
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Create a new device
        /// </summary>
        /// <param name="type">System device class type</param>
        private Device(DeviceType type)
        {
            this.Type = type;
            // Starts with an empty list so Properties is not null, even when no property names are
            // known for the type.
            this.Properties = new List<DeviceProperty>();
        }


        #endregion

        #region WMI Class Names

        private const string WMI_PROCESSOR = "Win32_Processor";
        private const string WMI_BIOS = "Win32_BIOS";
        private const string WMI_DISKDRIVE = "Win32_DiskDrive";
        private const string WMI_BASEBOARD = "Win32_BaseBoard";
        private const string WMI_VIDEOCONTROLLER = "Win32_VideoController";
        private const string WMI_NETWORKADAPTER = "Win32_NetworkAdapter";
        private const string WMI_PHYSICALMEMORY = "Win32_PhysicalMemory";

        #endregion

        #region Properties

        /// <summary>
        /// Compatibility properties
        /// </summary>
        #region Compatibility properties

        public const int HASH_VERSION = 1;
        /// <summary>
        /// Property lists per hash version: row 0 is version 0 and row 1 is version 1.
        /// GetDeviceProperties indexes these rows directly by the version number, so changing a row
        /// changes what every device of that type reports for that version.
        /// </summary>
        private static string[][] WMI_PROCESSOR_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "UniqueId",
                                    "ProcessorId",
                                    "Name",
                                    "Manufacturer",
                                    "MaxClockSpeed"},
            //HASH_VERSION 1
            new string[]{
                                    "UniqueId",
                                    "ProcessorId",
                                    "Name",
                                    "Manufacturer",
                                    "MaxClockSpeed"}
        };
        /// <summary>
        /// Version 1 reads four BIOS properties, leaving out ReleaseDate and Version from the
        /// version 0 list.
        /// </summary>
        private static string[][] WMI_BIOS_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "Manufacturer",
                                    "SMBIOSBIOSVersion",
                                    "IdentificationCode",
                                    "SerialNumber",
                                    "ReleaseDate",
                                    "Version"},
            //HASH_VERSION 1
            new string[]{
                                    "Manufacturer",
                                    "SMBIOSBIOSVersion",
                                    "IdentificationCode",
                                    "SerialNumber"}
        };
        /// <summary>
        /// Version 1 drops Signature and keeps the other three names.
        /// </summary>
        private static string[][] WMI_DISKDRIVE_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "Model",
                                    "Manufacturer",
                                    "Signature",
                                    "TotalHeads"},
            //HASH_VERSION 1
            new string[]{
                                    "Model",
                                    "Manufacturer",
                                    "TotalHeads"}
        };
        private static string[][] WMI_BASEBOARD_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "Model",
                                    "Manufacturer",
                                    "Name",
                                    "SerialNumber"},
            //HASH_VERSION 1
            new string[]{
                                    "Model",
                                    "Manufacturer",
                                    "Name",
                                    "SerialNumber"}
        };
        /// <summary>
        /// The two versions share no property names: version 0 reads DriverVersion and Name, while
        /// version 1 reads VideoProcessor, DeviceID and AdapterRAM.
        /// </summary>
        private static string[][] WMI_VIDEOCONTROLLER_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "DriverVersion",
                                    "Name"},
            //HASH_VERSION 1
            new string[]{
                                    "VideoProcessor",
                                    "DeviceID",
                                    "AdapterRAM"}
        };
        /// <summary>
        /// Version 1 lists no properties, so network adapters are still enumerated, one Device per
        /// instance, but each carries an empty property list.
        /// </summary>
        private static string[][] WMI_NETWORKADAPTER_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "MACAddress"},
            //HASH_VERSION 1
            new string[0]
        };
        private static string[][] WMI_PHYSICALMEMORY_PROPERTIES = new string[2][] {
            //HASH_VERSION 0
            new string[]{
                                    "Model",
                                    "Capacity",
                                    "Speed",
                                    "MemoryType"},
            //HASH_VERSION 1
            new string[]{
                                    "Model",
                                    "Capacity",
                                    "Speed",
                                    "MemoryType"}
        };
        #endregion

        /// <summary>
        /// Type of device
        /// </summary>
        public DeviceType Type { get; private set; }

        /// <summary>
        /// Description properties of device
        /// </summary>
        public IEnumerable<DeviceProperty> Properties { get; private set; }

        #endregion

        #region Static device methods

        /// <summary>
        /// Get a collection of all devices present on the computer of a particular type
        /// </summary>
        /// <param name="type"></param>
        /// <returns>A collection of all devices present on the computer</returns>
        public static IEnumerable<Device> GetAllDevices(DeviceType type)
        {
            // Uses the current HASH_VERSION, 1, so callers get the second row of each property
            // table.
            return GetDevicesWithProperties(type, Device.HASH_VERSION);
        }

        /// <summary>
        /// Lets code in this assembly read with either property list set; hashVersion must be 0 or
        /// 1, as the tables have just two rows.
        /// </summary>
        internal static IEnumerable<Device> GetAllDevices(DeviceType type, int hashVersion)
        {
            return GetDevicesWithProperties(type, hashVersion);
        }

        #endregion



        #region Static helper methods

        /// <summary>
        /// Get the specific WMI class name associated with the device type
        /// </summary>
        /// <param name="type">Enum type of device to find</param>
        /// <returns>A string of the corresponding WMI class name</returns>
        private static string GetDeviceClass(DeviceType type)
        {
            // Each enum member has a case; the empty string is reached only for a value outside
            // the enum, such as an unchecked cast.
            switch (type)
            {
                case DeviceType.BaseBoard:
                    return WMI_BASEBOARD;
                case DeviceType.BIOS:
                    return WMI_BIOS;
                case DeviceType.DiskDrive:
                    return WMI_DISKDRIVE;
                case DeviceType.NetworkAdapter:
                    return WMI_NETWORKADAPTER;
                case DeviceType.Processor:
                    return WMI_PROCESSOR;
                case DeviceType.VideoController:
                    return WMI_VIDEOCONTROLLER;
                case DeviceType.PhysicalMemory:
                    return WMI_PHYSICALMEMORY;
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Get the specific WMI property names associated with the device type
        /// </summary>
        /// <param name="deviceType">Enum type of device to find</param>
        /// <param name="hashVersion">Hash version</param>
        /// <returns>A string array of property names associated with the type</returns>
        private static string[] GetDeviceProperties(DeviceType deviceType, int hashVersion)
        {
            // The version is used unchanged as a row index: 0 or 1 select a row, and any other
            // value throws IndexOutOfRangeException. Null is returned only for a type outside the
            // enum.
            int index = hashVersion;
            switch (deviceType)
            {
                case DeviceType.BaseBoard:
                    return WMI_BASEBOARD_PROPERTIES[index];
                case DeviceType.BIOS:
                    return WMI_BIOS_PROPERTIES[index];
                case DeviceType.DiskDrive:
                    return WMI_DISKDRIVE_PROPERTIES[index];
                case DeviceType.NetworkAdapter:
                    return WMI_NETWORKADAPTER_PROPERTIES[index];
                case DeviceType.Processor:
                    return WMI_PROCESSOR_PROPERTIES[index];
                case DeviceType.VideoController:
                    return WMI_VIDEOCONTROLLER_PROPERTIES[index];
                case DeviceType.PhysicalMemory:
                    return WMI_PHYSICALMEMORY_PROPERTIES[index];
                default:
                    return null;
            }
        }

        /// <summary>
        /// Get a IEnumerable of all devices of a specified type with the properties required to 
        /// match against in a DeviceCollection.
        /// </summary>
        /// <param name="deviceType">Type of device to get</param>
        /// <returns>IEnumerable of devices of the family with the relevent properties set to match against</returns>
        private static List<Device> GetDevicesWithProperties(DeviceType deviceType,int hashVersion)
        {
            // Looks up the WMI class name and the property list first, then creates one Device per
            // WMI instance, kept in the order WMI returns them.
            string deviceClass = GetDeviceClass(deviceType);
            string[] deviceProperties = GetDeviceProperties(deviceType, hashVersion);
            List<Device> devices = new List<Device>();

            //Loop through all instances of the device type and get its property value per property name
            ManagementClass mgmtClass = new ManagementClass(deviceClass);
            // GetInstances returns every instance of the class; a class with no instances yields
            // an empty list rather than an error.
            ManagementObjectCollection instances = mgmtClass.GetInstances();
            foreach (ManagementObject queryObj in instances)
            {
                Device device = new Device(deviceType);
                // A null property list leaves the device with the empty list its constructor set.
                if (deviceProperties != null)
                {
                    List<DeviceProperty> deviceWithProperties = new List<DeviceProperty>();
                    foreach (string propertyName in deviceProperties)
                    {
                        // Null or empty names are skipped rather than added as blank properties.
                        if (!System.String.IsNullOrEmpty(propertyName))
                        {
                            object propertyValue = null;
                            // Reading a property the WMI object lacks throws; the exception is
                            // caught and the property is still added with a null value, so the
                            // count and order of properties match the list.
                            try
                            {
                                propertyValue = queryObj[propertyName];
                            }
                            catch { }

                            DeviceProperty p = new DeviceProperty(propertyName, propertyValue);
                            deviceWithProperties.Add(p);
                        }
                    }
                    // Replaces the constructor's empty list with the values read, in the same
                    // order as the property names.
                    device.Properties = deviceWithProperties;
                }
                devices.Add(device);
            }

            return devices;
        }

        #endregion
    }

    /// <summary>
    /// Wraps an identity string; its hash text is computed on demand and is also the key used for
    /// ordering.
    /// </summary>
    public class DeviceID :IComparable<DeviceID>{
        public const string DEVICE_ID_PATERN = "xxyyzz";

        public string ID
        {
            get;
            private set;
        }

        #region Ctors

        internal DeviceID(string deviceID)
        {
            this.ID = deviceID;
        }

        #endregion

        /// <summary>
        /// Publicly settable; ComputeHash overwrites it whenever ID is set, and returns it
        /// unchanged when ID is null.
        /// </summary>
        public string Hash
        {
            set;
            get;
        }
        /// <summary>
        /// Each call recomputes from ID and stores the result in Hash before returning it.
        /// </summary>
        public string ComputeHash()
        {
            if (ID != null)
            {
                byte[] bytes = Encoding.ASCII.GetBytes(ID);

                // Three hashes of the same ASCII bytes, made with different permutation tables,
                // are hex-encoded and joined in the order primary, secondary, tertiary. Characters
                // in ID outside ASCII are encoded as '?' before hashing.
                Hash = PearsonHash.ComputeHash(bytes, PRIMARY_PERMUTATION_TABLE).ToHexString(false)
                    +PearsonHash.ComputeHash(bytes,SECONDARY_PERMUTATION_TABLE).ToHexString(false)
                    +PearsonHash.ComputeHash(bytes,TERTIARY_PERMUTATION_TABLE).ToHexString(false);
            }
            return Hash;
        }
        /// <summary>
        /// Built once when the class's statics are initialized, each from its own fixed seed, and
        /// shared by every DeviceID.
        /// </summary>
        private static byte[] PRIMARY_PERMUTATION_TABLE=PearsonHash.GeneratePermutationTable(12345);
        private static byte[] SECONDARY_PERMUTATION_TABLE=PearsonHash.GeneratePermutationTable(54321);
        private static byte[] TERTIARY_PERMUTATION_TABLE=PearsonHash.GeneratePermutationTable(15243);
        
        /// <summary>
        /// Recomputes both hashes and compares the strings with String.Compare, which uses the
        /// current culture; other must not be null. When both IDs are null, the stored Hash values
        /// are compared instead, and a null string sorts before any other.
        /// </summary>
        public int CompareTo(DeviceID other)
        {
            return String.Compare(ComputeHash(), other.ComputeHash());
        }
    }
}

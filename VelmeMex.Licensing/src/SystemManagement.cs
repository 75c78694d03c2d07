/*
 * Reads machine identifiers through WMI and DNS for binding a licence to hardware. Both WMI
 * helpers catch every exception and return a fixed fallback string instead of throwing.
 */
using System.Management;
using System.Net;

namespace VelmeMex.Licensing
{
    class SystemManagement
    {
        internal static string GetDriveSerialNumber(string drive)
        {
            try
            {
                // Only the first character is kept, so "C:\" and "C" both query drive C:; a null
                // or empty argument throws and lands in the catch.
                drive = drive.Substring(0, 1);
                ManagementObject disk = new ManagementObject("win32_logicaldisk.deviceid=\"" + drive + ":\"");
                disk.Get();

                object result = disk["VolumeSerialNumber"];
                // Returns null when the volume reports no serial number.
                return result != null ? result.ToString() : null;
            }
            catch { return "AB123456"; }
        }
        internal static string GetComputerName() => Dns.GetHostName();
        internal static string GetMotherboardId()
        {
            var serialNumber = string.Empty;

            try
            {
                SelectQuery query = new SelectQuery("Win32_BaseBoard");
                ManagementObjectSearcher search = new ManagementObjectSearcher(query);
                // When several boards are returned the last serial wins; no result leaves an empty
                // string, and a null serial throws into the catch.
                foreach (ManagementObject info in search.Get())
                {
                    serialNumber = info["SerialNumber"].ToString();
                }
            }
            catch { serialNumber = "not found"; }
            return serialNumber;
        }
    }
}

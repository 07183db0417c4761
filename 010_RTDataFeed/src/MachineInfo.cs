using System;
using System.Net.NetworkInformation;

namespace RTDataFeed
{
    /// <summary>
    /// Identifies this machine to the platform's sign-in service.
    /// </summary>
    public class MachineInfo
    {
        /// <summary>
        /// The hardware address of the first network adapter that has one, else the machine name.
        /// </summary>
        public string GetMachineID()
        {
            try
            {
                foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
                {
                    if (nic.NetworkInterfaceType == NetworkInterfaceType.Loopback) { continue; }
                    string address = nic.GetPhysicalAddress().ToString();
                    if (address.Length > 0 && address.Trim('0').Length > 0) { return address; }
                }
            }
            catch (NetworkInformationException) { }
            return Environment.MachineName;
        }
    }
}

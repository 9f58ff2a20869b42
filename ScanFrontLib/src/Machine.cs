/*
 * Holds the description of one scanning device: its type, serial number, model, location,
 * authentication method, default user name and sharing flag. The constructor picks which arguments
 * to keep by device type, so only ScanFront devices retain the location, default user name and
 * sharing setting given.
 */
namespace ScanFrontLib
{
    public class Machine
    {
        public machineType DeviceType { get; set; }
        public string SerialNumber { get; set; }
        public string DeviceModel { get; set; }
        public string DeviceLocation { get; set; }

        public AuthenticationMFPType authenticationMethod { get; set; }

        public string DefaultUsername { get; set; }

        public bool ShareInformation { get; set; }

        /// <summary>
        /// For any other device type, the location, user name and sharing arguments are dropped;
        /// for example, passing shareInformation true for such a device still yields false.
        /// </summary>
        public Machine(machineType deviceType, string serialNumber, string deviceModel, string deviceLocation, 
            AuthenticationMFPType authType, string defaultUsername, bool shareInformation)
        {
            switch (deviceType)
            {
                case machineType.ScanFront:
                    DeviceType = deviceType;
                    SerialNumber = serialNumber;
                    DeviceModel = deviceModel;
                    DeviceLocation = deviceLocation;
                    authenticationMethod = authType;
                    DefaultUsername = defaultUsername;
                    ShareInformation = shareInformation;
                    break;

                default:
                    if (deviceType != machineType.ScanFront)
                    {
                        DeviceType = deviceType;
                        SerialNumber = serialNumber;
                        DeviceModel = deviceModel;
                        // Set to an empty string rather than null, so callers reading these
                        // properties get a string for every device type.
                        DeviceLocation = string.Empty;
                        authenticationMethod = authType;
                        DefaultUsername = string.Empty;
                        ShareInformation = false;
                    }
                    break;
            }
        }
    }
}

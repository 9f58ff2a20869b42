namespace ScanFrontLib
{
    /// <summary>
    /// Kinds of device this library can target.
    /// </summary>
    public enum machineType { MFP, ScanFront }
    public enum AuthenticationMFPType { UserAdminAuthentication, DepartmentIDAuthentication, UniveralUniflowAuthentication, NoAuthentication, AutoDetect, None }
}

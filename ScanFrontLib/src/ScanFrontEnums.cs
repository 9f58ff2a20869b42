namespace ScanFrontLib
{
    /// <summary>
    /// Kinds of device this library can target. scanFrontGen is the installer's name for ScanFront.
    /// </summary>
    public enum machineType { MFP, ScanFront, scanFrontGen = ScanFront }
    /// <summary>
    /// Unknown (not yet known) is a value of its own, apart from None. NoAuth, DeptID, UniFLOW and
    /// UserAdmin are the installer's names for the same modes.
    /// </summary>
    public enum AuthenticationMFPType { UserAdminAuthentication, DepartmentIDAuthentication, UniveralUniflowAuthentication, NoAuthentication, AutoDetect, None, Unknown,
        NoAuth = NoAuthentication, DeptID = DepartmentIDAuthentication, UniFLOW = UniveralUniflowAuthentication, UserAdmin = UserAdminAuthentication }
}

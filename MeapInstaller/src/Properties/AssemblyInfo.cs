using System.Reflection;

// Application.ProductVersion, shown in the wizard's title, comes from these.
[assembly: AssemblyTitle("MeapInstaller")]
[assembly: AssemblyProduct("MeapInstaller")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]

// Named by DeviceInstaller.ScanFrontAndNavigation.cs's using directive; the wizard uses no settings or resources.
namespace MeapInstaller.Properties { }

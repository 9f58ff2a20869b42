// Stand-in for ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono does not
// have: a program here is never network deployed.
namespace System.Deployment.Application
{
    public sealed class ApplicationDeployment
    {
        ApplicationDeployment() { }

        public static bool IsNetworkDeployed => false;

        /// <summary>As with ClickOnce, only a network-deployed program has a deployment.</summary>
        public static ApplicationDeployment CurrentDeployment =>
            throw new InvalidOperationException("Application identity is not set: the application is not network deployed.");

        public Version CurrentVersion => null;
    }
}

/*
 * Carries one browser timeout value, set through the constructor.
 */
namespace MeapInstaller
{
    public class OptionalSettings
    {
        public int browserTimeout { get; set; }
        public OptionalSettings(int broswerTimeout)
        {
            browserTimeout = broswerTimeout;
        }
    }
}

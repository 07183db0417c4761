// Stand-in for Nevron's licence classes (Nevron.NLicense, Nevron.NLicenseManager).
// They only keep the key the program hands over; nothing is checked here.
namespace Nevron
{
    public class NLicense
    {
        public NLicense(string licenseKey)
        {
            LicenseKey = licenseKey;
        }

        public string LicenseKey { get; }
    }

    public class NLicenseManager
    {
        public static NLicenseManager Instance { get; } = new NLicenseManager();

        public NLicense License { get; private set; }

        public bool LockLicense { get; set; }

        public void SetLicense(NLicense license)
        {
            if (!LockLicense) License = license;
        }
    }
}

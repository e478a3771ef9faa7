// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
// The licence types keep what they are given; nothing checks it.
using System.Collections.Generic;

namespace Nevron
{
    public class NLicenseKey
    {
        public NLicenseKey(string key) { Key = key; }
        public string Key { get; }
    }

    public class NLicense
    {
        public NLicense(IEnumerable<NLicenseKey> keys) { Keys = new List<NLicenseKey>(keys); }
        public List<NLicenseKey> Keys { get; }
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

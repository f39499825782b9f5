// A stand-in for BioCommand's licence service (BCLicense.clsLicense). There is no licence server or
// key store here, so it always refuses: the copy is the unactivated trial ("Demo") and activation
// fails. The program's own demo limit then applies.
using System.Windows.Forms;

namespace BCLicense
{
    public class clsLicense
    {
        /// <summary>The licensed edition: always "Demo", the unactivated trial.</summary>
        public string GetLicensedVersion()
        {
            return "Demo";
        }

        /// <summary>Activation is refused; the user is told so.</summary>
        public bool ActivateLicense()
        {
            MessageBox.Show("BioCommand could not be activated. It runs as the demo.", "BioCommand Activation",
                MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }
    }
}

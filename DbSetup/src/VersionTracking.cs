/*
 * Holds a revision text in a public, writable field. The class has no access modifier, so it is
 * internal to its assembly.
 */
namespace DbSetup
{
    class VersionTracking
    {
        public string RevisionString = "DbSetup Revision 1.0.0.9 Nov 6,2013";
    }
}

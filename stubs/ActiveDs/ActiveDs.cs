// A stand-in for the Active DS Type Library (ActiveDs COM interop) that the security screens use:
// the local-group type constant and the IADsUser members they call. There are no Windows
// accounts here.
namespace ActiveDs
{
    public enum ADS_GROUP_TYPE_ENUM
    {
        ADS_GROUP_TYPE_LOCAL_GROUP = 4
    }

    public interface IADsUser
    {
        object Get(string name);
        void ChangePassword(string oldPassword, string newPassword);
    }
}

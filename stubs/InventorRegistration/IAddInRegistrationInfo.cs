// Stand-in for the InventorRegistration helper library of Inventor's maker: what a registering program tells it about
// the add-in to register.
namespace InventorRegistration
{
    public interface IAddInRegistrationInfo
    {
        string GuidString { get; }
        string DescriptiveName { get; }
        string ExecutablePath { get; }
        VersionSupportRule[] SupportedVersions { get; }
        void Register();
        void Unregister();
    }
}

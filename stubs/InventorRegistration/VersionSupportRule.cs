// Stand-in for the InventorRegistration helper library of Inventor's maker: the Inventor versions an add-in is offered to.
namespace InventorRegistration
{
    public enum VersionSupportType
    {
        Equals
    }

    public class VersionSupportRule
    {
        public VersionSupportRule(VersionSupportType supportType, string version)
        {
            SupportType = supportType;
            Version = version;
        }

        public VersionSupportType SupportType { get; }
        public string Version { get; }
    }
}

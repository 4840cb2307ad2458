using System;
using InventorRegistration;
using System.Runtime.InteropServices;

namespace RegisterDrawingTools
{
    // Provides the information about what to register to InventorRegistration
    internal class DrawingToolsRegInfo : IAddInRegistrationInfo
    {
        private string m_guidStr = "{25059310-35AC-43a8-93B2-F18103B54634}";
        private string m_descriptiveName = "RegisterDrawingTools";
        /// <summary>
        /// This is the location of the registering executable itself, not of DrawingTools.dll.
        /// </summary>
        private string m_executablePath = System.Reflection.Assembly.GetExecutingAssembly().Location;
        /// <summary>
        /// Only one rule is given, so the add-in is offered just to versions matching "14.." under
        /// Equals.
        /// </summary>
        private VersionSupportRule[] m_supportedVersions = new VersionSupportRule[]
        {
            new VersionSupportRule(VersionSupportType.Equals, "14.."),
        };
        /// <summary>
        /// DllImport loads DrawingTools.dll by name at call time, so a missing or misplaced DLL
        /// fails only when Register or Unregister runs. Each returns an HRESULT, which Register and
        /// Unregister throw when it tells of a failure.
        /// </summary>
        [DllImport("DrawingTools.dll", EntryPoint = "DllRegisterServer")]
        internal static extern int Register_DrawingTools();
        [DllImport("DrawingTools.dll", EntryPoint = "DllUnregisterServer")]
        internal static extern int Unregister_DrawingTools();
        #region Standard properties
        public string GuidString
        {
            get
            {
                return m_guidStr;
            }
        }
        public string DescriptiveName
        {
            get
            {
                return m_descriptiveName;
            }
        }
        public string ExecutablePath
        {
            get
            {
                return m_executablePath;
            }
        }
        public VersionSupportRule[] SupportedVersions
        {
            get
            {
                return m_supportedVersions;
            }
        }

        public void Register()
        {
            Marshal.ThrowExceptionForHR(Register_DrawingTools());
        }

        public void Unregister()
        {
            Marshal.ThrowExceptionForHR(Unregister_DrawingTools());
        }

        /// <summary>
        /// STAThread makes the main thread single-threaded apartment, which COM registration calls
        /// expect.
        /// </summary>
        [STAThread]
        public static int Main(string[] args)
        {
            // The exit code returned by DoAddInRegistration becomes the process exit code.
            return Utils.DoAddInRegistration(args, new DrawingToolsRegInfo());
        }
        #endregion
    }
}

// Stand-in for the InventorRegistration helper library of Inventor's maker: writes and deletes the key under
// HKEY_CLASSES_ROOT\CLSID where Inventor looks for add-ins.
using System;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace InventorRegistration
{
    public static class AddInRegistration
    {
        private const string InventorAddInCategory = "{39AD2B5C-7A29-11D6-8E0A-0010B541CAA8}";

        public static void RegisterInventorAddIn(Type t)
        {
            CreateKey(t.GUID.ToString("B"), Marshal.GenerateProgIdForType(t)).Close();
        }

        public static void UnregisterInventorAddIn(Type t)
        {
            DeleteKey(t.GUID.ToString("B"));
        }

        internal static RegistryKey CreateKey(string guid, string description)
        {
            RegistryKey key = Registry.ClassesRoot.CreateSubKey(@"CLSID\" + guid);
            key.SetValue("", description);
            key.CreateSubKey(@"Implemented Categories\" + InventorAddInCategory).Close();
            return key;
        }

        internal static void DeleteKey(string guid)
        {
            Registry.ClassesRoot.DeleteSubKeyTree(@"CLSID\" + guid, false);
        }
    }
}

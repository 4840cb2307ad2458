// Stand-in for the InventorRegistration helper library of Inventor's maker: the command line of a registering program.
using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;

namespace InventorRegistration
{
    public static class Utils
    {
        /// <summary>
        /// "/register" or no argument registers, "/unregister" unregisters; returns the exit code.
        /// </summary>
        public static int DoAddInRegistration(string[] args, IAddInRegistrationInfo info)
        {
            string action = args.Length == 0 ? "/register" : args[0];
            try
            {
                if (action == "/register")
                {
                    info.Register();
                    using (RegistryKey key = AddInRegistration.CreateKey(info.GuidString, info.DescriptiveName))
                    {
                        key.SetValue("ExecutablePath", info.ExecutablePath);
                        key.SetValue("SupportedVersions",
                            string.Join(";", info.SupportedVersions.Select(r => r.SupportType + ":" + r.Version)));
                    }
                }
                else if (action == "/unregister")
                {
                    info.Unregister();
                    AddInRegistration.DeleteKey(info.GuidString);
                }
                else
                {
                    Console.WriteLine("Usage: {0} [/register | /unregister]", Path.GetFileName(info.ExecutablePath));
                    return 1;
                }
            }
            catch (Exception e)
            {
                Console.Error.WriteLine("{0} failed: {1}", action, e.Message);
                return 1;
            }
            return 0;
        }
    }
}

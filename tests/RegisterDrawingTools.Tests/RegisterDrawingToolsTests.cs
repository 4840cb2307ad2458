/*
 * Runs RegisterDrawingTools.exe under mono as a separate process and checks its exit code, its
 * standard output and the add-in key under HKEY_CLASSES_ROOT\CLSID. One test registers and then
 * unregisters the shipped program, another runs a copy beside a gcc-built DrawingTools.dll whose
 * exports fail, and the third passes an unknown argument.
 */
using System;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;
using Xunit;

namespace RegisterDrawingTools.Tests
{
    public class RegisterDrawingToolsTests
    {
        /// <summary>
        /// This is the CLSID key the program writes on /register, and the Implemented Categories
        /// subkey checked below sits under it.
        /// </summary>
        private const string AddInKey = @"CLSID\{25059310-35AC-43a8-93B2-F18103B54634}";
        // CodeBase, not Location: the xunit console runner shadow-copies the test assembly elsewhere.
        private static readonly string Exe = Path.Combine(
            Path.GetDirectoryName(new Uri(typeof(RegisterDrawingToolsTests).Assembly.CodeBase).LocalPath),
            "RegisterDrawingTools.exe");

        // Runs the exe, or a copy of it, as a user does and returns its exit code and what it printed.
        private static int Run(string arg, out string output, string exe = null)
        {
            // The exe path is quoted so that a folder with spaces stays one argument. Only
            // standard output is redirected, so anything written to standard error is not in
            // output.
            var start = new ProcessStartInfo("mono", "\"" + (exe ?? Exe) + "\" " + arg)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true
            };
            using (Process p = Process.Start(start))
            {
                // Output is read to the end before WaitForExit, so a child that fills the pipe
                // cannot block waiting for a reader.
                output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode;
            }
        }

        [Fact]
        public void RegisterWritesTheAddInKeyAndUnregisterDeletesIt()
        {
            Assert.Equal(0, Run("/register", out string output));
            Assert.Contains("DllRegisterServer ran", output);
            using (RegistryKey key = Registry.ClassesRoot.OpenSubKey(AddInKey))
            {
                Assert.Equal("RegisterDrawingTools", key.GetValue(""));
                Assert.NotNull(key.OpenSubKey(@"Implemented Categories\{39AD2B5C-7A29-11D6-8E0A-0010B541CAA8}"));
                Assert.Equal(Exe, key.GetValue("ExecutablePath"));
                // One version rule is expected, written as its support type, a colon and its
                // version string.
                Assert.Equal("Equals:14..", key.GetValue("SupportedVersions"));
            }

            Assert.Equal(0, Run("/unregister", out output));
            Assert.Contains("DllUnregisterServer ran", output);
            // Unregister removes the whole CLSID key, not just its values.
            Assert.Null(Registry.ClassesRoot.OpenSubKey(AddInKey));
        }

        [Fact]
        public void AFailingDrawingToolsDllFailsTheRunAndWritesNoKey()
        {
            // A copy of the program beside a DrawingTools.dll whose exports return E_ACCESSDENIED.
            string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            foreach (string file in new[] { "RegisterDrawingTools.exe", "InventorRegistration.dll" })
                File.Copy(Path.Combine(Path.GetDirectoryName(Exe), file), Path.Combine(dir, file));
            File.WriteAllText(Path.Combine(dir, "failing.c"),
                "int DllRegisterServer(void) { return (int)0x80070005; }\nint DllUnregisterServer(void) { return (int)0x80070005; }\n");
            // Waits for gcc so that the library exists before the copied program runs.
            Process.Start("gcc", "-shared -fPIC -o \"" + Path.Combine(dir, "DrawingTools.dll") + "\" \"" + Path.Combine(dir, "failing.c") + "\"").WaitForExit();

            Assert.NotEqual(0, Run("/register", out _, Path.Combine(dir, "RegisterDrawingTools.exe")));
            // A failed registration must leave no key behind.
            Assert.Null(Registry.ClassesRoot.OpenSubKey(AddInKey));
            Assert.NotEqual(0, Run("/unregister", out _, Path.Combine(dir, "RegisterDrawingTools.exe")));
        }

        [Fact]
        public void BadArgumentPrintsUsageAndFails()
        {
            Assert.NotEqual(0, Run("/bogus", out string output));
            // The usage line shows only the exe's file name, without its folder.
            Assert.Contains("Usage: RegisterDrawingTools.exe [/register | /unregister]", output);
        }
    }
}

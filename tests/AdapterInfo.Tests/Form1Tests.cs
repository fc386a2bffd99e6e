/*
 * Checks the text the form writes when its adapter button is clicked, after each test rebuilds an
 * empty Interfaces key in a private registry store and adds adapter subkeys to it. Click builds
 * and shows a fresh form, presses the button the given number of times and returns the single text
 * box's contents, so each test sees only its own clicks. Expected MAC addresses come from this
 * machine's sysfs files.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using NUnit.Framework;

namespace AdapterInfo.Tests
{
    // The job "Display Adapter Info" through the form's button, against a registry store that the tests make
    // (MONO_REGISTRY_PATH, read by Mono at the first registry use) and this machine's interfaces.
    public class Form1Tests
    {
        const string Interfaces = @"SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces";
        /// <summary>
        /// A new GUID per run keeps separate test runs from sharing one store.
        /// </summary>
        static readonly string store = Path.Combine(Path.GetTempPath(), "adapterinfo-tests-" + Guid.NewGuid().ToString("N"));

        [OneTimeSetUp]
        public void UseOwnStore()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", store);
        }

        [OneTimeTearDown]
        public void RemoveStore()
        {
            Directory.Delete(store, true);
        }

        [SetUp]
        public void EmptyInterfaces()
        {
            // Passing false lets the first test run before the key exists; recreating it leaves
            // every test with no adapter subkeys.
            Registry.LocalMachine.DeleteSubKeyTree(Interfaces, false);
            Registry.LocalMachine.CreateSubKey(Interfaces).Close();
        }

        static string Click(int times)
        {
            using (Form1 form = new Form1())
            {
                form.Show();
                for (int i = 0; i < times; i++)
                    form.Controls.OfType<Button>().Single(b => b.Text == "Display Adapter Info").PerformClick();
                return form.Controls.OfType<TextBox>().Single().Text;
            }
        }

        static string Mac(string name)
        {
            // Trimmed of the file's newline and upper-cased to match the form's MAC text.
            return File.ReadAllText("/sys/class/net/" + name + "/address").Trim().ToUpperInvariant();
        }

        [Test]
        public void ListsDhcpAndStaticAdaptersOnEachClick()
        {
            // lo is left out here because the test registers it by itself with static addresses.
            string[] names = Directory.GetDirectories("/sys/class/net").Select(Path.GetFileName).Where(n => n != "lo").ToArray();
            Assert.That(names, Is.Not.Empty, "a network interface beside lo");
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(Interfaces + @"\" + names[0]))
                key.SetValue("DhcpIPAddress", "192.0.2.50");
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(Interfaces + @"\lo"))
                key.SetValue("IPAddress", new[] { "127.0.0.1", "127.0.0.2" });

            string text = Click(2);

            string dhcp = "Network adapter: " + names[0] + "\r\nIP Address: 192.0.2.50\r\nMAC Address: " + Mac(names[0]) + "\r\n\r\n";
            string fixedLo = "Network adapter: lo\r\nIP Address: 127.0.0.1\r\nIP Address: 127.0.0.2\r\nMAC Address: 00:00:00:00:00:00\r\n\r\n";
            // Two clicks append the same block twice, so the first half is one click's output;
            // adapter order is not fixed, hence either order is accepted.
            string once = text.Substring(0, text.Length / 2);
            Assert.That(once, Is.EqualTo(fixedLo + dhcp).Or.EqualTo(dhcp + fixedLo));
            Assert.That(text, Is.EqualTo(once + once));
        }

        [Test]
        public void AdapterKeyWithoutAnyAddress()
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(Interfaces + @"\lo"))
                key.SetValue("EnableDHCP", 1);

            // A subkey with only EnableDHCP is still listed with its MAC, yet the text ends with
            // the no-adapters line.
            Assert.That(Click(1), Is.EqualTo("Network adapter: lo\r\nMAC Address: 00:00:00:00:00:00\r\n\r\nNo network adapters configured/present\r\n"));
        }

        [Test]
        public void NoAdapterInRegistry()
        {
            Assert.That(Click(1), Is.EqualTo("No network adapters configured/present\r\n"));
        }
    }
}

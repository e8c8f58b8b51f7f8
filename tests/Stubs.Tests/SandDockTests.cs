using System.Collections.Generic;
using System.Windows.Forms;
using TD.SandDock;
using Xunit;

namespace Stubs.Tests
{
    public class SandDockTests
    {
        [Fact]
        public void HostsDockedControlsAndReportsActivation()
        {
            using (var form = new Form())
            {
                var manager = new SandDockManager();
                var docks = new DockContainer { Manager = manager, Dock = DockStyle.Right };
                var documents = new DocumentContainer { Manager = manager, Dock = DockStyle.Fill };
                var info = new DockableWindow { Text = "Info" };
                var notes = new DockableWindow { Text = "Notes" };
                var polar = new TabbedDocument { Text = "Polar" };
                var box = new TextBox { Dock = DockStyle.Fill };
                info.Controls.Add(box);
                docks.Controls.Add(info);
                docks.Controls.Add(notes);
                documents.Controls.Add(polar);
                form.Controls.Add(documents);
                form.Controls.Add(docks);
                var activated = new List<string>();
                manager.DockControlActivated += (s, e) => activated.Add(e.DockControl.Text);
                form.Show();
                Application.DoEvents();

                Assert.True(box.Visible);
                Assert.Equal(DockSituation.Docked, info.DockSituation);
                Assert.Equal(DockSituation.Document, polar.DockSituation);

                Assert.True(info.Close());
                Assert.Equal(DockSituation.None, info.DockSituation);
                Assert.False(info.Close());
                info.Show();
                Assert.Equal(DockSituation.Docked, info.DockSituation);
                Assert.Same(info, docks.SelectedTab);
                Assert.Contains("Info", activated);
                Assert.Same(info, box.Parent);
            }
        }
    }
}

// Stand-in for Divelements SandDock (namespace TD.SandDock), which no registry serves. Written from
// the calls this repository makes (parts 006 and 011): no floating or dragging; a dock container
// and a document container are plain tab controls, and each docked window or tabbed document is
// one of their tab pages, hosting the controls put in it.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TD.SandDock
{
    public enum DockSituation { None, Docked }

    public class DockControlEventArgs : EventArgs
    {
        public DockControlEventArgs(DockControl dockControl)
        {
            DockControl = dockControl;
        }

        public DockControl DockControl { get; private set; }
    }

    /// <summary>Tells which window was activated in the containers it manages.</summary>
    public class SandDockManager : Component
    {
        public event EventHandler<DockControlEventArgs> DockControlActivated;

        protected internal virtual void OnDockControlActivated(DockControlEventArgs e)
        {
            if (DockControlActivated != null) DockControlActivated(this, e);
        }
    }

    /// <summary>Holds docked windows, one tab each.</summary>
    public class DockContainer : TabControl
    {
        public SandDockManager Manager { get; set; }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var control = SelectedTab as DockControl;
            if (control != null && control.Manager != null)
                control.Manager.OnDockControlActivated(new DockControlEventArgs(control));
        }
    }

    /// <summary>Holds the tabbed documents.</summary>
    public class DocumentContainer : DockContainer { }

    /// <summary>A window that stands in a container, closed when it stands in none.</summary>
    public class DockControl : TabPage
    {
        private DockContainer _lastContainer;
        private SandDockManager _manager;

        public SandDockManager Manager
        {
            get
            {
                if (_manager != null) return _manager;
                var container = Parent as DockContainer ?? _lastContainer;
                return container != null ? container.Manager : null;
            }
            set { _manager = value; }
        }

        public DockSituation DockSituation
        {
            get
            {
                if (Parent is DockContainer) return DockSituation.Docked;
                return DockSituation.None;
            }
        }

        /// <summary>Puts the window back in the container it was closed from and activates it.</summary>
        public new void Show()
        {
            if (Parent == null && _lastContainer != null) _lastContainer.TabPages.Add(this);
            Activate();
        }

        public void Activate()
        {
            var container = Parent as DockContainer;
            if (container == null) return;
            if (container.SelectedTab == this)
            {
                if (Manager != null) Manager.OnDockControlActivated(new DockControlEventArgs(this));
            }
            else
            {
                container.SelectedTab = this;
            }
        }

        /// <summary>Takes the window out of its container; False when it stood in none.</summary>
        public bool Close()
        {
            var container = Parent as DockContainer;
            if (container == null) return false;
            _lastContainer = container;
            container.TabPages.Remove(this);
            return true;
        }
    }

    public class DockableWindow : DockControl { }

    public class TabbedDocument : DockControl { }
}

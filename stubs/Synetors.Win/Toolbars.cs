// Stand-in for the Synetors UI toolkit's toolbars and ribbon (Synetors.Win.UltraWinToolbars):
// the ribbon's group tools are shown as buttons and its tab item toolbar tools as labels in the
// manager's top dock area; images, appearances, sizes and styles are kept only.
namespace Synetors.Win.UltraWinToolbars
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public enum DockedPosition { Left, Right, Top, Bottom }

    public enum RibbonToolSize { Default, Normal, Large }

    public enum ToolDisplayStyle { Default, ImageOnlyOnToolbars, TextOnlyAlways, ImageAndText }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        /// <summary>
        /// A static list shared by all managers. A manager is added when DockWithinContainer is set
        /// and removed on Dispose, and ActiveMdiChildManager searches it.
        /// </summary>
        private static readonly List<UltraToolbarsManager> Managers = new List<UltraToolbarsManager>();
        internal readonly List<UltraToolbarsDockArea> DockAreas = new List<UltraToolbarsDockArea>();
        private Control dockWithin;

        public UltraToolbarsManager(IContainer container) => container.Add(this);

        public event EventHandler<ToolClickEventArgs> ToolClick;

        public int DesignerFlags { get; set; }

        public Type DockWithinContainerBaseType { get; set; }

        public bool Office2007UICompatibility { get; set; }

        public int ShowFullMenusDelay { get; set; }

        public Ribbon Ribbon { get; } = new Ribbon();

        /// <summary>
        /// This list has no add callback, so tools added after EndInit are not shown until EndInit
        /// runs again.
        /// </summary>
        public KeyedList<ToolBase> Tools { get; } = new KeyedList<ToolBase>(t => t.Key);

        public Control DockWithinContainer
        {
            get => dockWithin;
            set
            {
                dockWithin = value;
                if (!Managers.Contains(this)) Managers.Add(this);
            }
        }

        /// <summary>The manager docked in the active MDI child of this manager's form, or null.</summary>
        public UltraToolbarsManager ActiveMdiChildManager
        {
            get
            {
                Form child = (dockWithin as Form)?.ActiveMdiChild;
                return child == null ? null : Managers.Find(m => m.dockWithin == child);
            }
        }

        public void BeginInit() { }

        /// <summary>
        /// Only dock areas at Top are built, and only when DockWithinContainer is set. Left, Right
        /// and Bottom areas stay empty in this stub.
        /// </summary>
        public void EndInit()
        {
            if (dockWithin == null) return;
            foreach (UltraToolbarsDockArea area in DockAreas)
                if (area.DockedPosition == DockedPosition.Top) Show(area);
        }

        protected override void Dispose(bool disposing)
        {
            Managers.Remove(this);
            base.Dispose(disposing);
        }

        private void Show(UltraToolbarsDockArea area)
        {
            while (area.Controls.Count > 0) area.Controls[0].Dispose();
            int x = 4;
            foreach (ToolBase tool in Ribbon.TabItemToolbar.NonInheritedTools)
            {
                Control label = View(tool, new Label { AutoSize = true, Location = new Point(x, 4) });
                area.Controls.Add(label);
                x += Math.Max(label.PreferredSize.Width, 150) + 8;
            }
            x = 4;
            foreach (RibbonTab tab in Ribbon.Tabs)
                foreach (RibbonGroup group in tab.Groups)
                {
                    var box = new GroupBox { Text = group.Caption, Location = new Point(x, 28), Size = new Size(12 + 84 * Math.Max(1, group.Tools.Count), 120) };
                    for (int i = 0; i < group.Tools.Count; i++)
                    {
                        ToolBase tool = group.Tools[i];
                        Control b = View(tool, new Button { Location = new Point(8 + 84 * i, 20), Size = new Size(80, 90) });
                        b.Click += (s, e) => ToolClick?.Invoke(this, new ToolClickEventArgs(tool));
                        box.Controls.Add(b);
                    }
                    area.Controls.Add(box);
                    x += box.Width + 6;
                }
        }

        /// <summary>Shows the caption of the root tool with the same key, and follows its changes.</summary>
        private Control View(ToolBase tool, Control c)
        {
            SharedProps props = Tools.Exists(tool.Key) ? Tools[tool.Key].SharedProps : tool.SharedProps;
            props.Views.Add(c);
            c.Text = props.Caption ?? tool.Key;
            return c;
        }
    }

    public class UltraToolbarsDockArea : Control
    {
        private DockedPosition position;
        private UltraToolbarsManager manager;

        public int InitialResizeAreaExtent { get; set; }

        public DockedPosition DockedPosition
        {
            get => position;
            set
            {
                position = value;
                Dock = value == DockedPosition.Left ? DockStyle.Left : value == DockedPosition.Right ? DockStyle.Right
                    : value == DockedPosition.Top ? DockStyle.Top : DockStyle.Bottom;
            }
        }

        public UltraToolbarsManager ToolbarsManager
        {
            get => manager;
            set
            {
                manager?.DockAreas.Remove(this);
                manager = value;
                manager?.DockAreas.Add(this);
            }
        }
    }

    public class Ribbon
    {
        public Image ApplicationMenuButtonImage { get; set; }

        public string Caption { get; set; }

        public bool Visible { get; set; }

        public RibbonTab SelectedTab { get; set; }

        public KeyedList<RibbonTab> NonInheritedRibbonTabs { get; } = new KeyedList<RibbonTab>(t => t.Key);

        /// <summary>
        /// Tabs returns the same list as NonInheritedRibbonTabs, so no tabs merged from another
        /// ribbon ever appear here.
        /// </summary>
        public KeyedList<RibbonTab> Tabs => NonInheritedRibbonTabs;

        public TabItemToolbar TabItemToolbar { get; } = new TabItemToolbar();
    }

    public class TabItemToolbar
    {
        public KeyedList<ToolBase> NonInheritedTools { get; } = new KeyedList<ToolBase>(t => t.Key);
    }

    public class RibbonTab
    {
        public RibbonTab(string key) => Key = key;

        public string Key { get; }

        public string Caption { get; set; }

        public KeyedList<RibbonGroup> Groups { get; } = new KeyedList<RibbonGroup>(g => g.Key);

        /// <summary>Tabs are not merged into the parent's ribbon here, so the tab is its own parent tab.</summary>
        public RibbonTab AttachedParentTab => this;
    }

    public class RibbonGroup
    {
        public RibbonGroup(string key) => Key = key;

        public string Key { get; }

        public string Caption { get; set; }

        public KeyedList<ToolBase> Tools { get; } = new KeyedList<ToolBase>(t => t.Key);
    }

    public abstract class ToolBase
    {
        protected ToolBase(string key) => Key = key;

        public string Key { get; }

        public InstanceProps InstanceProps { get; } = new InstanceProps();

        /// <summary>
        /// Each tool instance has its own SharedProps in this stub. View binds a control to the
        /// props of the tool in Tools with the same key, so a caption set on a group's copy of that
        /// tool does not reach the control.
        /// </summary>
        public SharedProps SharedProps => SharedPropsInternal;

        public SharedProps SharedPropsInternal { get; } = new SharedProps();
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }

    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key) { }
    }

    public class StateButtonTool : ToolBase
    {
        /// <summary>
        /// The optionSetKey is ignored in this stub. State buttons are not grouped into an option
        /// set and keep no checked state.
        /// </summary>
        public StateButtonTool(string key, string optionSetKey) : base(key) { }
    }

    public class InstanceProps
    {
        public RibbonToolSize MinimumSizeOnRibbon { get; set; }

        public RibbonToolSize PreferredSizeOnRibbon { get; set; }
    }

    public class SharedProps
    {
        private string caption;
        internal readonly List<Control> Views = new List<Control>();

        public string Caption
        {
            get => caption;
            set
            {
                caption = value;
                // Disposed controls are dropped here, because Show disposes old controls on each
                // rebuild but leaves them in Views.
                Views.RemoveAll(c => c.IsDisposed);
                foreach (Control c in Views) c.Text = value;
            }
        }

        public ToolDisplayStyle DisplayStyle { get; set; }

        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();

        public AppearanceHolder AppearancesSmall { get; } = new AppearanceHolder();
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool) => Tool = tool;

        public ToolBase Tool { get; }
    }
}

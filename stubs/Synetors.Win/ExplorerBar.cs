// Stand-in for the Synetors UI toolkit's explorer bar (Synetors.Win.UltraWinExplorerBar):
// each group is shown as a label and each of its items as a button; styles are kept only.
namespace Synetors.Win.UltraWinExplorerBar
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    public enum GroupStyle { Default, Flat }

    public enum UltraExplorerBarStyle { Default, Office2007 }

    public enum UltraExplorerBarViewStyle { Default, Explorer }

    public class UltraExplorerBar : Control, ISupportInitialize
    {
        public UltraExplorerBar()
        {
            Groups = new KeyedList<UltraExplorerBarGroup>(g => g.Key, g => { g.Owner = this; Rebuild(); });
        }

        public event EventHandler<ItemEventArgs> ItemClick;

        public KeyedList<UltraExplorerBarGroup> Groups { get; }

        public GroupSettings GroupSettings { get; } = new GroupSettings();

        public UltraExplorerBarStyle Style { get; set; }

        public UltraExplorerBarViewStyle ViewStyle { get; set; }

        /// <summary>
        /// BeginInit does nothing in this stub, so each group added before EndInit rebuilds the bar
        /// at once. EndInit then rebuilds it once more.
        /// </summary>
        public void BeginInit() { }

        public void EndInit() => Rebuild();

        /// <summary>
        /// Only adding a group, or an item to a group already in the bar, calls Rebuild. Removing
        /// or renaming a group or item leaves the shown labels and buttons as they were until the
        /// next add or EndInit.
        /// </summary>
        internal void Rebuild()
        {
            while (Controls.Count > 0) Controls[0].Dispose();
            int y = 0;
            foreach (UltraExplorerBarGroup g in Groups)
            {
                var label = new Label { Text = g.Text, Top = y, Width = Width, Height = 22 };
                label.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                Controls.Add(label);
                y += label.Height;
                foreach (UltraExplorerBarItem item in g.Items)
                {
                    var b = new Button { Text = item.Text, Top = y, Width = Width, Height = 26, Enabled = item.Enabled };
                    b.Anchor = label.Anchor;
                    UltraExplorerBarItem clicked = item;
                    b.Click += (s, e) => ItemClick?.Invoke(this, new ItemEventArgs(clicked));
                    item.Button = b;
                    Controls.Add(b);
                    y += b.Height;
                }
            }
        }
    }

    public class GroupSettings
    {
        public GroupStyle Style { get; set; }
    }

    public class UltraExplorerBarGroup
    {
        public UltraExplorerBarGroup()
        {
            Items = new KeyedList<UltraExplorerBarItem>(i => i.Key, i => Owner?.Rebuild());
        }

        internal UltraExplorerBar Owner { get; set; }

        public string Key { get; set; }

        public string Text { get; set; }

        public KeyedList<UltraExplorerBarItem> Items { get; }

        public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
    }

    public class UltraExplorerBarGroupSettings
    {
        public AppearanceHolder NotificationBadgeSettings { get; } = new AppearanceHolder();
    }

    public class UltraExplorerBarItem
    {
        private bool enabled = true;

        internal Button Button { get; set; }

        public string Key { get; set; }

        public string Text { get; set; }

        public bool Enabled
        {
            get => enabled;
            set
            {
                enabled = value;
                if (Button != null) Button.Enabled = value;
            }
        }

        public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
    }

    public class UltraExplorerBarItemSettings
    {
        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();

        public AppearanceHolder AppearancesSmall { get; } = new AppearanceHolder();
    }

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(UltraExplorerBarItem item) => Item = item;

        public UltraExplorerBarItem Item { get; }
    }
}

// Stand-in for the Synetors UI toolkit's tabbed MDI manager (Synetors.Win.UltraWinTabbedMdi):
// no tabs are drawn; TabClosing is raised when an MDI child of MdiParent closes.
namespace Synetors.Win.UltraWinTabbedMdi
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Windows.Forms;

    public class UltraTabbedMdiManager : Component, ISupportInitialize
    {
        /// <summary>
        /// Each child form is hooked once. Its FormClosed handler removes it from this set.
        /// </summary>
        private readonly HashSet<Form> hooked = new HashSet<Form>();
        private Form mdiParent;

        public UltraTabbedMdiManager(IContainer container) => container.Add(this);

        public event EventHandler<CancelableMdiTabEventArgs> TabClosing;

        public Form MdiParent
        {
            get => mdiParent;
            set
            {
                if (mdiParent != null) mdiParent.MdiChildActivate -= OnChildActivate;
                mdiParent = value;
                if (mdiParent != null) mdiParent.MdiChildActivate += OnChildActivate;
            }
        }

        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>
        /// Children are hooked only when MdiParent raises MdiChildActivate. A child that closes
        /// before any activation never raises TabClosing.
        /// </summary>
        private void OnChildActivate(object sender, EventArgs e)
        {
            foreach (Form child in mdiParent.MdiChildren)
                if (hooked.Add(child))
                {
                    child.FormClosing += OnChildClosing;
                    child.FormClosed += (s, a) => hooked.Remove((Form)s);
                }
        }

        /// <summary>
        /// This runs for every way the child form closes, such as code calling Close or the parent
        /// form closing, not only for a tab being closed.
        /// </summary>
        private void OnChildClosing(object sender, FormClosingEventArgs e)
        {
            if (e.Cancel) return;
            var args = new CancelableMdiTabEventArgs(new MdiTab((Form)sender));
            TabClosing?.Invoke(this, args);
            e.Cancel = args.Cancel;
        }
    }

    public class MdiTab
    {
        public MdiTab(Form form) => Form = form;

        public Form Form { get; }
    }

    public class CancelableMdiTabEventArgs : CancelEventArgs
    {
        public CancelableMdiTabEventArgs(MdiTab tab) => Tab = tab;

        public MdiTab Tab { get; }
    }
}

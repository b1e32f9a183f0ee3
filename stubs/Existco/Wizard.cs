// Stand-in for the Existco wizard control (Existco.Controls.Wizard): shows the selected page under
// a header with its Text, and Back/Next/Cancel buttons that only raise events.
namespace Existco.Controls.Wizard
{
    using System;
    using System.Collections.ObjectModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class Wizard : Control
    {
        private readonly Panel host = new Panel { Dock = DockStyle.Fill };
        private readonly Label header = new Label { Dock = DockStyle.Top, Height = 40, Font = new Font(SystemFonts.DefaultFont.FontFamily, 12f, FontStyle.Bold) };
        private readonly Button back = new Button { Text = "< &Back" };
        private readonly Button next = new Button();
        private readonly Button cancel = new Button { Text = "&Cancel" };
        private WizardPage selected;

        public Wizard()
        {
            Pages = new WizardPageCollection(this);
            var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            bar.Controls.AddRange(new Control[] { cancel, next, back });
            Controls.AddRange(new Control[] { host, header, bar });
            back.Click += (s, e) => BackClicked?.Invoke(this, EventArgs.Empty);
            next.Click += (s, e) => NextClicked?.Invoke(this, EventArgs.Empty);
            cancel.Click += (s, e) => CancelClicked?.Invoke(this, EventArgs.Empty);
            UpdateState();
        }

        public event EventHandler BackClicked;

        public event EventHandler NextClicked;

        public event EventHandler CancelClicked;

        public WizardPageCollection Pages { get; }

        public WizardPage SelectedPage
        {
            get => selected;
            set
            {
                selected = value;
                foreach (WizardPage p in Pages) p.Visible = p == value;
                UpdateState();
            }
        }

        internal void Attach(WizardPage page)
        {
            page.Visible = page == selected;
            host.Controls.Add(page);
            page.TextChanged += (s, e) => UpdateState();
            page.StateChanged += UpdateState;
        }

        private void UpdateState()
        {
            header.Text = selected?.Text;
            back.Enabled = selected != null && selected.CanBack;
            next.Enabled = selected != null && selected.CanNext;
            cancel.Enabled = selected == null || selected.CanCancel;
            next.Text = selected?.TextNext ?? "&Next >";
        }
    }

    public class WizardPageCollection : Collection<WizardPage>
    {
        private readonly Wizard owner;

        internal WizardPageCollection(Wizard owner) => this.owner = owner;

        public void AddRange(WizardPage[] pages)
        {
            foreach (WizardPage p in pages) Add(p);
        }

        protected override void InsertItem(int index, WizardPage item)
        {
            base.InsertItem(index, item);
            owner.Attach(item);
        }
    }

    /// <summary>A panel holding one page's controls; the wizard's buttons follow its Can* flags.</summary>
    public class WizardPage : Panel
    {
        private bool canBack = true, canNext = true, canCancel = true;
        private string textNext;

        internal event Action StateChanged;

        public bool CanBack { get => canBack; set { canBack = value; StateChanged?.Invoke(); } }

        public bool CanNext { get => canNext; set { canNext = value; StateChanged?.Invoke(); } }

        public bool CanCancel { get => canCancel; set { canCancel = value; StateChanged?.Invoke(); } }

        public string TextNext { get => textNext; set { textNext = value; StateChanged?.Invoke(); } }
    }
}

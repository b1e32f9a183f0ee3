namespace Synetors.Win.UltraWinRadialMenu
{
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>
    /// The radial-menu component a form puts in its components container. It holds the menu-wide
    /// ToolSettings and the control it belongs to; it draws nothing.
    /// </summary>
    public class UltraRadialMenu : Component, ISupportInitialize
    {
        private readonly ToolSettings toolSettings = new ToolSettings(new AppearancesCollection());

        public UltraRadialMenu(IContainer container)
        {
            container.Add(this);
        }

        public Control OwningControl { get; set; }

        public ToolSettings ToolSettings
        {
            get { return this.toolSettings; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.toolSettings.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}

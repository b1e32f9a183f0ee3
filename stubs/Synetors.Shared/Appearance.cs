// Stand-in for the Synetors UI toolkit's appearance types (the real toolkit is not available).
// Only what BrateRo and the radial-menu library call is here; the values are kept, not drawn.
namespace Synetors.Win
{
    using System;
    using System.Drawing;

    [Serializable]
    public abstract class AppearanceBase
    {
        public Image Image { get; set; }

        public Color ForeColor { get; set; }
    }

    [Serializable]
    public class Appearance : AppearanceBase
    {
    }
}

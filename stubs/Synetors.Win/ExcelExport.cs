// Stand-in for the Synetors UI toolkit's grid Excel exporter (Synetors.Win.UltraWinGrid.ExcelExport):
// frmMain only creates it.
namespace Synetors.Win.UltraWinGrid.ExcelExport
{
    using System.ComponentModel;

    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter(IContainer container) => container.Add(this);
    }
}

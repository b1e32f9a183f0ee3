// Stand-in for the Existco property grid editors (Existco.PropertyGridEditors): the connection
// string is edited as plain text in the property grid.
namespace Existco.PropertyGridEditors
{
    using System.ComponentModel;
    using System.Drawing.Design;

    public class ConnectionStringEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) => UITypeEditorEditStyle.None;
    }
}

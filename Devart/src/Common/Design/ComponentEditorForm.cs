using System.Windows.Forms;

namespace Devart.Common.Design {

	/// <summary>
	/// Form of a component editor; its pages (EditorFrame) mark it modified when the user changes
	/// something.
	/// </summary>
	public class ComponentEditorForm : Form {

		public bool Modified { get; set; }
	}
}

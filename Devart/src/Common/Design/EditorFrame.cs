/*
 * A docked user-control page for a component editor. On Load it fills its parent when not in the
 * designer. Setting Modified also raises, but never clears, the Modified flag of a hosting
 * ComponentEditorForm.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;

namespace Devart.Common.Design
{
	public abstract class EditorFrame : UserControl
	{
		private Container components;
		private bool modified = false;
		private string helpKeyword = "";

		public EditorFrame()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		public string HelpKeyword
		{
			get { return helpKeyword;}
			set{ helpKeyword = value;}
		}

		public bool Modified
		{
			get { return modified;}
			// The parent form's flag is OR-ed with value: if the form is already modified, setting
			// false here leaves it true; otherwise it takes value.
			set
			{
				modified = value;
				if (this.ParentForm != null && this.ParentForm is ComponentEditorForm)
					((ComponentEditorForm)this.ParentForm).Modified = 
						((ComponentEditorForm)this.ParentForm).Modified ? 
						true : value;
			}
		}

		private void InitializeComponent()
		{
			this.ClientSize = new System.Drawing.Size(481, 228);
			this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
			this.Name = "EditorFrame";
			this.Text = "EditorFrame";
			this.Load += new System.EventHandler(this.EditorFrame_Load);
			this.Leave += new System.EventHandler(this.EditorFrame_Leave);
		}

		protected virtual void InitState()
		{
			if (!DesignMode)
				this.Dock = DockStyle.Fill;
		}

		public virtual void FillControls() { }
		public virtual void GetFromControls(){}

		/// <summary>
		/// Tab first moves through the frame's own children without wrapping; past the last one,
		/// the parent moves focus to the control after this frame, with wrapping.
		/// </summary>
		protected override bool ProcessTabKey(bool forward)
		{
			bool processed = false;

			if (ActiveControl != null)
				processed = SelectNextControl(ActiveControl, forward, true, true, false);
			if (!processed)
				processed = Parent.SelectNextControl(this, forward, true, true, true);

			return processed;
		}

		private void EditorFrame_Load(object sender, System.EventArgs e)
		{
			InitState();
		}

		/// <summary>
		/// Clearing and then restoring ActiveControl re-selects the same child when focus leaves
		/// the frame.
		/// </summary>
		private void EditorFrame_Leave(object sender, EventArgs e)
		{
			Control activeControl = this.ActiveControl;
			this.ActiveControl = null;
			this.ActiveControl = activeControl;
		}
	}
}

/*
 * Wraps an EnvDTE ProjectItem together with the VsIdeProject that owns it. SubItems exposes child
 * items through a nested collection that creates new wrappers on each access, all tied to the same
 * owning project. Several members branch on the owner's IsWebProject or Language. For web sites
 * the custom-tool features are skipped, and new files go into the collection that contains this
 * item rather than into its own children.
 */
using System;
using System.ComponentModel.Design;
using System.Collections;
using System.Reflection;
using EnvDTE;
using VSLangProj;

namespace Devart.Common.Design {
	public class VsIdeProjectItem : IIdeProjectItem {

		#region Fields

		private readonly VsIdeProject project;
		private readonly ProjectItem handle;

		[DefaultMember("Item")]
		private class ProjectItems : IIdeProjectItemCollection {
			private readonly VsIdeProjectItem owner;

			public ProjectItems(VsIdeProjectItem owner) {
				this.owner = owner;
			}

			/// <summary>
			/// Uses the same zero-based to one-based mapping as the project-level collection, so
			/// index 0 reads Item(1).
			/// </summary>
			IIdeProjectItem IIdeProjectItemCollection.this[int index] {
				get {
					if (index < owner.handle.ProjectItems.Count && index >= 0)
						return new VsIdeProjectItem(owner.project, owner.handle.ProjectItems.Item(index + 1));
					else
						throw new IndexOutOfRangeException();
				}
			}
			
			/// <summary>
			/// A null child collection counts as zero items.
			/// </summary>
			int IIdeProjectItemCollection.Count {
				get {
					if (owner.handle.ProjectItems != null)
						return owner.handle.ProjectItems.Count;
					else
						return 0;
				}
			}
			
			public IIdeProjectItem AddFromFile(string fileName) {
				if (owner.project.IsWebProject)
					return new VsIdeProjectItem(owner.project, owner.handle.Collection.AddFromFile(fileName));
				else
					return new VsIdeProjectItem(owner.project, owner.handle.ProjectItems.AddFromFile(fileName));
			}


			public IEnumerator GetEnumerator() {
				return new IdeProjectItemEnumerator(this);
			}
		}
		private readonly ProjectItems subItems;

		#endregion

		#region Constructors, Destructors

		public VsIdeProjectItem(VsIdeProject project, ProjectItem ideItem) {
			if(project == null)
				throw new ArgumentNullException("project");
			if (ideItem == null)
				throw new ArgumentNullException("ideItem");
				
			handle = ideItem;
			this.project = project;
			subItems = new ProjectItems(this);
		}
		#endregion
	
		#region Methods

		/// <summary>
		/// Needs both the containing project and the ProjectItem service from the designer host,
		/// and returns null otherwise; a null host throws ArgumentNullException from
		/// VsIdeProject.Create.
		/// </summary>
		public static VsIdeProjectItem Create(IDesignerHost designerHost) {
			VsIdeProject vsIdeProject = VsIdeProject.Create(designerHost);
			ProjectItem projectItem = (ProjectItem)designerHost.GetService(typeof(ProjectItem));
			if (vsIdeProject != null && projectItem != null)
				return new VsIdeProjectItem(vsIdeProject, projectItem);
			else
				return null;
		}

		/// <summary>
		/// Saves under fileName only when the item has unsaved changes.
		/// </summary>
		public void SaveIfDirty(string fileName) {
			if (handle.IsDirty)
				handle.Save(fileName);
		}
		
		public void RemoveFromProject() {
			handle.Remove();
		}

		/// <summary>
		/// Does nothing for web sites; for other projects the item object must be a VSProjectItem.
		/// </summary>
		public void RunCustomTool() {
			if (!project.IsWebProject)
				((VSProjectItem)handle.Object).RunCustomTool();
		}

		public object GetService(Type serviceType) {
			if (serviceType == typeof(EnvDTE.FileCodeModel))
				return handle.FileCodeModel;
			if (serviceType == typeof(EnvDTE.ProjectItem))
				return handle;
			else
				return null;
		}
		
		/// <summary>
		/// Equal only to another VsIdeProjectItem holding the same ProjectItem reference.
		/// </summary>
		public bool Equals(IIdeProjectItem other) {
			return (other is VsIdeProjectItem && ((VsIdeProjectItem)other).handle == handle);
		}

		#endregion

		#region Properties

		public string Name {
			get { return handle.Name; }
		}

		/// <summary>
		/// Returns the first file name, which the DTE indexes from 1; an item with no files gives
		/// an empty string.
		/// </summary>
		public string Path {
			get {
				if (handle.FileCount > 0)
					return handle.get_FileNames(1);
				else
					return string.Empty;
			}
		}

		public DotNetLanguage Language {
			get {
				if (handle.FileCodeModel != null)
					return VsIdeProject.LanguageFromString(handle.FileCodeModel.Language);
				else
					return DotNetLanguage.Unknown;
			}
		}

		/// <summary>
		/// The stored value is an int, converted to and from the BuildAction enum.
		/// </summary>
		public BuildAction BuildAction {
			get { return (BuildAction)handle.Properties.Item("BuildAction").Value; }
			set { handle.Properties.Item("BuildAction").Value = (int)(value); }
		}

		public bool IsCodeFile {
			get { return handle.FileCodeModel != null; }
		}

		public string CustomTool {
			get {
				if (!project.IsWebProject)
					return handle.Properties.Item("CustomTool").Value.ToString();
				else
					return null;
			}
			set {
				if (!project.IsWebProject)
					handle.Properties.Item("CustomTool").Value = value;
			}
		}

		/// <summary>
		/// The property is read only for languages other than MC and Unknown in projects that are
		/// not web sites; otherwise the getter returns an empty string and the setter does nothing.
		/// Language is recomputed for each check.
		/// </summary>
		public string CustomToolNamespace {
			get {
				if (Project.Language != DotNetLanguage.MC &&
					Project.Language != DotNetLanguage.Unknown &&
					!project.IsWebProject)
					return handle.Properties.Item("CustomToolNamespace").Value.ToString();
				else
					return "";
			}
			set {
				if (Project.Language != DotNetLanguage.MC &&
					Project.Language != DotNetLanguage.Unknown &&
					!project.IsWebProject)
					handle.Properties.Item("CustomToolNamespace").Value = value;
			}
		}

		public IIdeProject Project {
			get { return project; }
		}

		public IIdeProjectItemCollection SubItems {
			get { return subItems; }
		}


		// properties
		#endregion

	}
}

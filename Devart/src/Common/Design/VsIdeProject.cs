/*
 * Wraps an EnvDTE Project as an IIdeProject, covering both VSProject-based projects and web sites,
 * which are told apart by the project Kind. Items exposes the root project items through a nested
 * collection that builds new VsIdeProjectItem wrappers on each access. GetCurrentProject works out
 * the designer host, project and document name from the IDE's active document. LanguageFromString
 * turns code-model language strings into the DotNetLanguage values that Path and item properties
 * branch on.
 */
using System;
using System.Globalization;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.ComponentModel.Design;
using EnvDTE;
using VSLangProj;
using VsWebSite;
using Property = EnvDTE.Property;

namespace Devart.Common.Design {

	public class VsIdeProject : IIdeProject {

		public const string ProjectKindVB = @"{F184B08F-C81C-45F6-A57F-5ABD9991F28F}";
		public const string ProjectKindCSharp = @"{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}";
		public const string ProjectKindCpp = @"{8BC9CEB8-8B4A-11D0-8D11-00A0C91BC942}";
		public const string ProjectKindWeb = @"{E24C65DC-7377-472b-9ABA-BC803B73C61A}";

		#region Fields

		private readonly Project project;

		/// <summary>
		/// A live view over the project's root items; nothing is cached, so Count and indexing
		/// reflect the DTE collection at each call.
		/// </summary>
		[DefaultMember("Item")]
		private class ProjectItemCollection : IIdeProjectItemCollection {
			private readonly VsIdeProject owner;
			
			public ProjectItemCollection(VsIdeProject owner) {
				this.owner = owner;
			}

			/// <summary>
			/// The zero-based index maps onto the one-based DTE collection, so index 0 reads
			/// Item(1); anything outside 0..Count-1 throws IndexOutOfRangeException, which
			/// IdeProjectItemEnumerator depends on.
			/// </summary>
			IIdeProjectItem IIdeProjectItemCollection.this[int index] {
				get {
					if (index < owner.project.ProjectItems.Count && index >= 0)
						return new VsIdeProjectItem(owner, owner.project.ProjectItems.Item(index + 1));
					else
						throw new IndexOutOfRangeException();
				}
			}
			
			int IIdeProjectItemCollection.Count {
				get { return owner.project.ProjectItems.Count; }
			}
			
			/// <summary>
			/// For a web site, App_Code is found by a case-insensitive name match or created when
			/// absent, and the file is added through that item's Collection; other projects add the
			/// file to the project's root items.
			/// </summary>
			public IIdeProjectItem AddFromFile(string fileName) {
				if (owner.IsWebProject) {
					Devart.Common.Design.VsInterfaces.IVsWebSite webSite = owner.project.Object as Devart.Common.Design.VsInterfaces.IVsWebSite;
					if (webSite == null)
						throw new ApplicationException("Expected project to be a VsWebSite.");
					ProjectItem codeFolder = null;
					for (int i = 1; i <= webSite.CodeFolders.Count; i++) {
						Devart.Common.Design.VsInterfaces.ICodeFolder cf = webSite.CodeFolders.Item(i);
						if (String.Compare(cf.ProjectItem.Name, "App_Code", true) == 0) {
							codeFolder = cf.ProjectItem;
							break;
						}
					}
					if (codeFolder == null)
						codeFolder = webSite.CodeFolders.Add("App_Code");
					return new VsIdeProjectItem(owner, codeFolder.Collection.AddFromFile(fileName));
				}
				else
					return new VsIdeProjectItem(owner, owner.project.ProjectItems.AddFromFile(fileName));
			}


			public IEnumerator GetEnumerator() {
				return new IdeProjectItemEnumerator(this);
			}
		}

		private readonly ProjectItemCollection items;

		#endregion

		#region Constructors, Destructors

		public VsIdeProject(Project project) {
			if(project == null)
				throw new ArgumentNullException("project");
			this.project = project;
			items = new ProjectItemCollection(this);
		}
		#endregion
	
		#region Methods

		/// <summary>
		/// Fills all three outputs. A Form or UserControl document in a document window yields its
		/// designer host, the project from that host and the document name. Otherwise the first
		/// active solution project is used, documentName becomes that project's name and
		/// designerHost is null. If ActiveDocument cannot be read, all three are null.
		/// </summary>
		public static void GetCurrentProject(_DTE applicationObject, out IDesignerHost designerHost, out IIdeProject project, out string documentName) {
			Document activeDocument;
			try {
				activeDocument = applicationObject.ActiveDocument;
			}
			catch {
				designerHost = null;
				project = null;
				documentName = null;
				return;
			}

			// Only a physical file shown in a "Document" window keeps a name; an access violation
			// while probing leaves it null.
			documentName = null;
			try {
				if (activeDocument != null && activeDocument.ProjectItem != null && activeDocument.ActiveWindow != null
					&& activeDocument.ProjectItem.Kind == Constants.vsProjectItemKindPhysicalFile
					&& activeDocument.ActiveWindow.Kind == "Document") {
					documentName = activeDocument.Name;
				}
			}
			catch (AccessViolationException) {}

			try {
				if (documentName != null) {
					// determine if this is a designer doc

					foreach (Property property in activeDocument.ProjectItem.Properties) {
						if (property.Name == "SubType") {
							if ((string)property.Value == "Form" || (string)property.Value == "UserControl")
								break;
							else {
								documentName = null;
								break;
							}
						}
					}
				}

				designerHost = null;
				if (documentName == null) {
					// find first project
					object[] activeSolutionProjects = (object[])applicationObject.ActiveSolutionProjects;

					project = null;
					if (activeSolutionProjects != null && activeSolutionProjects.Length > 0) {
						project = new VsIdeProject((Project)activeSolutionProjects[0]);
						documentName = ((Project)activeSolutionProjects[0]).Name;
					}
				}
				else {
					designerHost = activeDocument.ActiveWindow.Object as IDesignerHost;
					// A window object that is not an IDesignerHost falls back to the first active
					// project, as above.
					if (designerHost == null) {
						// find first project
						object[] activeSolutionProjects = (object[])applicationObject.ActiveSolutionProjects;

						project = null;
						if (activeSolutionProjects != null && activeSolutionProjects.Length > 0) {
							project = new VsIdeProject((Project)activeSolutionProjects[0]);
							documentName = ((Project)activeSolutionProjects[0]).Name;
						}
					}
					else {
						project = Create(designerHost);
					}
				}
			}
			catch {
				designerHost = null;
				project = null;
			}
		}

		/// <summary>
		/// Reaches the containing project through the designer's ProjectItem service; returns null
		/// when either is missing, and a null host throws.
		/// </summary>
		public static VsIdeProject Create(IDesignerHost designerHost) {
			if (designerHost == null)
				throw new ArgumentNullException("designerHost");
			ProjectItem projectItem = designerHost.GetService(typeof(ProjectItem)) as ProjectItem;
			if (projectItem != null && projectItem.ContainingProject != null)
				return new VsIdeProject(projectItem.ContainingProject);
			else
				return null;
		}

		/// <summary>
		/// Adds the reference only when no existing reference name matches under
		/// Utils.CompareInvariant. VSProject projects add by name and web sites add from the GAC;
		/// any other project object is left unchanged.
		/// </summary>
		public void AddReference(string assemblyName) {
			bool newReference = true;
			if (project.Object is VSProject) {
				VSProject vsproject = (VSProject)project.Object; 
				for (int i = 1; i <= vsproject.References.Count && newReference != false; i++) {
					if (Utils.CompareInvariant(vsproject.References.Item(i).Name, assemblyName))
						newReference = false;
				}
				if (newReference)
					vsproject.References.Add(assemblyName);
			}
			else if (project.Object is VsWebSite.VSWebSite) {
				newReference = true;
				VsWebSite.VSWebSite vsproject = (VsWebSite.VSWebSite)project.Object; 
				// The zero-based loop reads the one-based collection through Item(i + 1).
				for (int i = 0; i < vsproject.References.Count; i++) {
					if (Utils.CompareInvariant(vsproject.References.Item(i + 1).Name, assemblyName)) {
						newReference = false;
						break;
					}
				}
				if (newReference)
					vsproject.References.AddFromGAC(assemblyName);
			}
		}

		/// <summary>
		/// Assumes project.Object is a VSProject, and the cast throws otherwise. With three
		/// references, Item(1)..Item(3) fill result[0]..result[2].
		/// </summary>
		public string[] GetReferencedAssembliesPaths() {
			VSProject vsproject = (VSProject)project.Object; 
			string[] result = new string[vsproject.References.Count];
			for (int i = 1; i <= vsproject.References.Count; i++)
				result[i-1] = vsproject.References.Item(i).Path;
			return result;
		}

		/// <summary>
		/// An exact, case-sensitive match on the code-model language string; two strings both give
		/// MC, and anything unlisted gives Unknown.
		/// </summary>
		internal static DotNetLanguage LanguageFromString(string language) {
			switch(language) {
				case "{B5E9BD34-6D3E-4B5D-925E-8A43B79820B4}" :
					return DotNetLanguage.CSharp;
				case "{B5E9BD36-6D3E-4B5D-925E-8A43B79820B4}" :
				case "{B5E9BD32-6D3E-4B5D-925E-8A43B79820B4}" :
					return DotNetLanguage.MC;
				case "{B5E9BD33-6D3E-4B5D-925E-8A43B79820B4}" :
					return DotNetLanguage.VB;
				case @"{1767DA8E-7BCF-47a1-BD88-F9EAEA876B30}":
					return DotNetLanguage.Delphi;
			}
			return DotNetLanguage.Unknown;
		}

		/// <summary>
		/// A wrapper equals another wrapper, or a raw Project, when the underlying Project objects
		/// are equal. This matches GetHashCode below, so separate wrappers of one project compare
		/// equal.
		/// </summary>
		public override bool Equals(object obj) {
			if (obj is VsIdeProject)
				return project.Equals(((VsIdeProject)obj).project);
			else if (obj is Project)
				return project.Equals(obj);
			else
				return base.Equals(obj);
		}

		public override int GetHashCode() {
			return project.GetHashCode();
		}

		/// <summary>
		/// Uses the same App_Code lookup as AddFromFile, including creating the folder when none is
		/// found; returns null for projects that are not web sites.
		/// </summary>
		public IIdeProjectItem GetWebAppCodeFolder() {
			if (IsWebProject) {
				Devart.Common.Design.VsInterfaces.IVsWebSite webSite = project.Object as Devart.Common.Design.VsInterfaces.IVsWebSite;
				if (webSite == null)
					throw new ApplicationException("Expected project to be a VsWebSite.");
				for (int i = 1; i <= webSite.CodeFolders.Count; i++) {
					Devart.Common.Design.VsInterfaces.ICodeFolder cf = webSite.CodeFolders.Item(i);
					if (String.Compare(cf.ProjectItem.Name, "App_Code", true) == 0) {
						return new VsIdeProjectItem(this, cf.ProjectItem);
					}
				}

				return new VsIdeProjectItem(this, webSite.CodeFolders.Add("App_Code"));
			}
			else
				return null;
		}
	
		#endregion

		#region Properties

		public string Name {
			get { return project.Name; }
		}

		/// <summary>
		/// MC projects read "ProjectDirectory" and all others read "FullPath"; Language is
		/// recomputed on each call.
		/// </summary>
		public string Path {
			get {
				if (Language == DotNetLanguage.MC)
					return (string)project.Properties.Item("ProjectDirectory").Value;
				else
					return (string)project.Properties.Item("FullPath").Value;
			}
		}

		/// <summary>
		/// Reading CodeModel may throw COMException; that, or a null model, gives Unknown.
		/// </summary>
		public DotNetLanguage Language {
			get {
				CodeModel codeModel = null;
				try {
					codeModel = project.CodeModel;
				}
				catch (System.Runtime.InteropServices.COMException) {}
				if (codeModel != null)
					return VsIdeProject.LanguageFromString(codeModel.Language);
				else
					return DotNetLanguage.Unknown;
			}
		}

		public string DefaultNamespace {
			get {
				if (IsWebProject)
					return null;
				else
					return project.Properties.Item("DefaultNamespace").Value.ToString();
			}
		}

		public IIdeProjectItemCollection Items {
			get { return items; }
		}

		public string AssemblyName {
			get { return project.Properties.Item("AssemblyName").Value.ToString(); }
		}

		public bool IsWebProject {
			get {
				return String.Compare(project.Kind, ProjectKindWeb, true, CultureInfo.InvariantCulture) == 0;
			}
		}

		/// <summary>
		/// Project and IIde are answered directly, with a new VsIde each time. Any other type is
		/// looked up as a COM service by its type GUID through VsIde, and the result is null when
		/// there is no DTE.
		/// </summary>
		public object GetService(Type serviceType) {
			if (serviceType == typeof(Project))
				return project;

			if (serviceType == typeof(IIde))
				return new VsIde(project.DTE);
			
			if (project.DTE != null)
				return VsIde.Create(project.DTE).GetService(serviceType.GUID.ToString());

			return null;
		}
	
		// properties
		#endregion

	}
}

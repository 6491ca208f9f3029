// Stand-in for Visual Studio's automation objects (EnvDTE, VSLangProj, VsWebSite), which need the
// IDE: a small in-memory solution of projects, items, properties and references. Only the members
// that the design-time code calls are implemented; the rest throw NotSupportedException (see
// NotSupportedBases.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using Devart.Common.Design.VsInterfaces;
using EnvDTE;

namespace DteHost
{
  /// <summary>The IDE: it answers DTE and _DTE as its own services.</summary>
  public class Dte : DTEBase, _DTE, IServiceProvider
  {
    public readonly List<Project> Projects = new List<Project>();

    /// <summary>
    /// Returns every project here, whereas EnvDTE's ActiveSolutionProjects holds only the projects
    /// selected in Solution Explorer.
    /// </summary>
    public object ActiveSolutionProjects { get { return Projects.ConvertAll(p => (object)p).ToArray(); } }
    public EnvDTE.Document ActiveDocument { get; set; }

    public object GetService(Type serviceType)
    {
      return serviceType == typeof(DTE) || serviceType == typeof(_DTE) ? this : null;
    }

    public Project AddProject(string name, string kind, string folder)
    {
      var project = new Project(this, name, kind, folder);
      Projects.Add(project);
      return project;
    }
  }

  public class Project : ProjectBase, EnvDTE.Project
  {
    public Project(Dte dte, string name, string kind, string folder)
    {
      DTE = dte;
      Name = name;
      Kind = kind;
      ProjectItems = new ProjectItems(this);
      var properties = new Properties();
      properties.Set("FullPath", folder);
      properties.Set("DefaultNamespace", name);
      properties.Set("AssemblyName", name);
      Properties = properties;
      if (string.Equals(kind, Devart.Common.Design.VsIdeProject.ProjectKindWeb, StringComparison.OrdinalIgnoreCase))
        Object = new WebSite(this);
      else
        Object = new VSProject();
    }

    public string Name { get; set; }
    public string Kind { get; private set; }
    public object Object { get; set; }
    public EnvDTE.DTE DTE { get; private set; }
    public EnvDTE.ProjectItems ProjectItems { get; private set; }
    public EnvDTE.Properties Properties { get; private set; }
    public EnvDTE.CodeModel CodeModel { get; set; }
  }

  /// <summary>A project's or a folder's items, numbered from 1.</summary>
  public class ProjectItems : ProjectItemsBase, EnvDTE.ProjectItems
  {
    private readonly List<ProjectItem> items = new List<ProjectItem>();
    private readonly Project project;

    public ProjectItems(Project project)
    {
      this.project = project;
    }

    public int Count { get { return items.Count; } }

    /// <summary>
    /// Takes only a number here; EnvDTE's ProjectItems.Item also accepts an item's name, which
    /// fails in Convert.ToInt32 in this stub.
    /// </summary>
    public EnvDTE.ProjectItem Item(object index) { return items[Convert.ToInt32(index) - 1]; }

    public IEnumerator GetEnumerator() { return items.GetEnumerator(); }

    /// <summary>A file in the folder of one of these items goes under that item.</summary>
    public EnvDTE.ProjectItem AddFromFile(string FileName)
    {
      ProjectItem folder = items.Find(i => i.get_FileNames(1) == System.IO.Path.GetDirectoryName(FileName));
      if (folder != null)
        return folder.ProjectItems.AddFromFile(FileName);
      var item = new ProjectItem(project, this, System.IO.Path.GetFileName(FileName), FileName, Constants.vsProjectItemKindPhysicalFile);
      items.Add(item);
      return item;
    }

    internal EnvDTE.ProjectItem AddFolder(string Name)
    {
      var item = new ProjectItem(project, this, Name, System.IO.Path.Combine((string)project.Properties.Item("FullPath").Value, Name), Constants.vsProjectItemKindPhysicalFolder);
      items.Add(item);
      return item;
    }

    internal void Remove(ProjectItem item) { items.Remove(item); }
  }

  public class ProjectItem : ProjectItemBase, EnvDTE.ProjectItem
  {
    private readonly ProjectItems collection;
    private readonly string fileName;

    public ProjectItem(Project project, ProjectItems collection, string name, string fileName, string kind)
    {
      ContainingProject = project;
      this.collection = collection;
      this.fileName = fileName;
      Name = name;
      Kind = kind;
      ProjectItems = new ProjectItems(project);
      var properties = new Properties();
      properties.Set("BuildAction", fileName.EndsWith(".cs") ? 1 : 2);
      properties.Set("CustomTool", "");
      properties.Set("CustomToolNamespace", "");
      properties.Set("SubType", "");
      Properties = properties;
      Object = new VSProjectItem(this);
    }

    public string Name { get; set; }
    public string Kind { get; private set; }
    public EnvDTE.Project ContainingProject { get; private set; }
    public EnvDTE.ProjectItems Collection { get { return collection; } }
    public EnvDTE.ProjectItems ProjectItems { get; private set; }
    public EnvDTE.Properties Properties { get; private set; }
    public object Object { get; private set; }
    /// <summary>
    /// Always null in this stub, while Visual Studio gives a FileCodeModel for code files.
    /// </summary>
    public EnvDTE.FileCodeModel FileCodeModel { get { return null; } }
    public bool IsDirty { get; set; }
    public short FileCount { get { return 1; } }
    /// <summary>The name that Save last wrote to, null before any save.</summary>
    public string SavedAs { get; private set; }

    /// <summary>
    /// Ignores the index and returns the one file name, matching the fixed FileCount of 1; in
    /// EnvDTE an item can have several files, chosen by a 1-based index.
    /// </summary>
    public string get_FileNames(short index) { return fileName; }

    /// <summary>
    /// Writes nothing to disk and only records the name and clears IsDirty, whereas EnvDTE's Save
    /// writes the item's file.
    /// </summary>
    public void Save(string FileName)
    {
      SavedAs = FileName;
      IsDirty = false;
    }

    public void Remove() { collection.Remove(this); }
  }

  /// <summary>Named values, looked up by name.</summary>
  public class Properties : PropertiesBase, EnvDTE.Properties
  {
    private readonly List<Property> items = new List<Property>();

    public EnvDTE.Property Item(object index)
    {
      // Only a string name works here; EnvDTE's Properties.Item also takes a 1-based number, which
      // this string cast rejects.
      Property property = items.Find(p => p.Name == (string)index);
      if (property == null)
        throw new ArgumentException("No property " + index);
      return property;
    }

    public IEnumerator GetEnumerator() { return items.GetEnumerator(); }

    public void Set(string name, object value)
    {
      Property property = items.Find(p => p.Name == name);
      if (property == null)
        items.Add(property = new Property(name));
      property.Value = value;
    }
  }

  public class Property : PropertyBase, EnvDTE.Property
  {
    public Property(string name) { Name = name; }

    public string Name { get; private set; }
    public object Value { get; set; }
  }

  public class Document : DocumentBase, EnvDTE.Document
  {
    public string Name { get; set; }
    public EnvDTE.ProjectItem ProjectItem { get; set; }
    public EnvDTE.Window ActiveWindow { get; set; }
  }

  public class Window : WindowBase, EnvDTE.Window
  {
    public string Kind { get; set; }
    public object Object { get; set; }
  }

  public class CodeModel : CodeModelBase, EnvDTE.CodeModel
  {
    public string Language { get; set; }
  }

  /// <summary>The automation object of a C#, VB or other code project.</summary>
  public class VSProject : VSProjectBase, VSLangProj.VSProject
  {
    public VSProject()
    {
      References = new References();
    }

    public VSLangProj.References References { get; private set; }
  }

  /// <summary>Assembly references, numbered from 1; a name without a folder is taken from the GAC.</summary>
  public class References : ReferencesBase, VSLangProj.References
  {
    private readonly List<Reference> items = new List<Reference>();

    public int Count { get { return items.Count; } }

    public VSLangProj.Reference Item(object index) { return items[Convert.ToInt32(index) - 1]; }

    public VSLangProj.Reference Add(string bstrPath)
    {
      var reference = new Reference(bstrPath);
      items.Add(reference);
      return reference;
    }
  }

  public class Reference : ReferenceBase, VSLangProj.Reference
  {
    public Reference(string nameOrPath)
    {
      bool isPath = System.IO.Path.IsPathRooted(nameOrPath);
      Name = isPath ? System.IO.Path.GetFileNameWithoutExtension(nameOrPath) : nameOrPath;
      Path = isPath ? nameOrPath : System.IO.Path.Combine(System.Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory(), Name + ".dll");
    }

    public string Name { get; private set; }
    public string Path { get; private set; }
  }

  /// <summary>A code project item's automation object: counts the runs of its custom tool.</summary>
  public class VSProjectItem : VSProjectItemBase, VSLangProj.VSProjectItem
  {
    private readonly ProjectItem item;

    public VSProjectItem(ProjectItem item) { this.item = item; }

    public int CustomToolRuns { get; private set; }

    public void RunCustomTool()
    {
      if ((string)item.Properties.Item("CustomTool").Value == "")
        throw new InvalidOperationException("The item has no custom tool.");
      CustomToolRuns++;
    }
  }

  /// <summary>The automation object of a web site project: references and code folders.</summary>
  public class WebSite : VsWebSite.VSWebSite, VsWebSite.AssemblyReferences, IVsWebSite, ICodeFolders
  {
    private readonly Project project;
    private readonly List<string> references = new List<string>();
    private readonly List<CodeFolder> codeFolders = new List<CodeFolder>();

    public WebSite(Project project) { this.project = project; }

    public VsWebSite.AssemblyReferences References { get { return this; } }
    int VsWebSite.AssemblyReferences.Count { get { return references.Count; } }
    public VsWebSite.AssemblyReference Item(object index) { return new AssemblyReference(references[Convert.ToInt32(index) - 1]); }

    public VsWebSite.AssemblyReference AddFromGAC(string assemblyName)
    {
      references.Add(assemblyName);
      return new AssemblyReference(assemblyName);
    }

    public ICodeFolders CodeFolders { get { return this; } }
    int ICodeFolders.Count { get { return codeFolders.Count; } }
    ICodeFolder ICodeFolders.Item(int index) { return codeFolders[index - 1]; }

    public EnvDTE.ProjectItem Add(string path)
    {
      var folder = new CodeFolder(((ProjectItems)project.ProjectItems).AddFolder(path));
      codeFolders.Add(folder);
      return folder.ProjectItem;
    }

    private class AssemblyReference : VsWebSite.AssemblyReference
    {
      public AssemblyReference(string name) { Name = name; }
      public string Name { get; private set; }
    }

    private class CodeFolder : ICodeFolder
    {
      public CodeFolder(EnvDTE.ProjectItem item) { ProjectItem = item; }
      public EnvDTE.ProjectItem ProjectItem { get; private set; }
    }
  }
}

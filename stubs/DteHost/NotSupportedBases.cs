// Stand-in for Visual Studio's automation model (EnvDTE, VSLangProj), which needs the IDE: one
// base class per interface that the design-time code reaches, every member throwing
// NotSupportedException. The stand-ins in DteHost.cs re-implement the members that the code calls.
using System;

namespace DteHost
{
  /// <summary>Every member of EnvDTE._DTE not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class DTEBase : global::EnvDTE._DTE
  {
    /// <summary>
    /// In Visual Studio this property returns the IDE's name; this stub throws
    /// NotSupportedException unless a subclass re-implements it.
    /// </summary>
    string global::EnvDTE.DTE.Name { get { throw new NotSupportedException(); } }
    string global::EnvDTE.DTE.FileName { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the IDE's version string; this stub throws
    /// NotSupportedException.
    /// </summary>
    string global::EnvDTE.DTE.Version { get { throw new NotSupportedException(); } }
    object global::EnvDTE.DTE.CommandBars { get { throw new NotSupportedException(); } }
    global::EnvDTE.Windows global::EnvDTE.DTE.Windows { get { throw new NotSupportedException(); } }
    global::EnvDTE.Events global::EnvDTE.DTE.Events { get { throw new NotSupportedException(); } }
    global::EnvDTE.AddIns global::EnvDTE.DTE.AddIns { get { throw new NotSupportedException(); } }
    global::EnvDTE.Window global::EnvDTE.DTE.MainWindow { get { throw new NotSupportedException(); } }
    global::EnvDTE.Window global::EnvDTE.DTE.ActiveWindow { get { throw new NotSupportedException(); } }
    global::EnvDTE.vsDisplay global::EnvDTE.DTE.DisplayMode { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the solution currently open in the IDE; this stub
    /// throws NotSupportedException, so no solution can be reached through this base.
    /// </summary>
    global::EnvDTE.Solution global::EnvDTE.DTE.Solution { get { throw new NotSupportedException(); } }
    global::EnvDTE.Commands global::EnvDTE.DTE.Commands { get { throw new NotSupportedException(); } }
    global::EnvDTE.SelectedItems global::EnvDTE.DTE.SelectedItems { get { throw new NotSupportedException(); } }
    string global::EnvDTE.DTE.CommandLineArguments { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.DTE.DTE { get { throw new NotSupportedException(); } }
    int global::EnvDTE.DTE.LocaleID { get { throw new NotSupportedException(); } }
    global::EnvDTE.WindowConfigurations global::EnvDTE.DTE.WindowConfigurations { get { throw new NotSupportedException(); } }
    global::EnvDTE.Documents global::EnvDTE.DTE.Documents { get { throw new NotSupportedException(); } }
    global::EnvDTE.Document global::EnvDTE.DTE.ActiveDocument { get { throw new NotSupportedException(); } }
    global::EnvDTE.Globals global::EnvDTE.DTE.Globals { get { throw new NotSupportedException(); } }
    global::EnvDTE.StatusBar global::EnvDTE.DTE.StatusBar { get { throw new NotSupportedException(); } }
    string global::EnvDTE.DTE.FullName { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.DTE.UserControl { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.ObjectExtenders global::EnvDTE.DTE.ObjectExtenders { get { throw new NotSupportedException(); } }
    global::EnvDTE.Find global::EnvDTE.DTE.Find { get { throw new NotSupportedException(); } }
    global::EnvDTE.vsIDEMode global::EnvDTE.DTE.Mode { get { throw new NotSupportedException(); } }
    global::EnvDTE.ItemOperations global::EnvDTE.DTE.ItemOperations { get { throw new NotSupportedException(); } }
    global::EnvDTE.UndoContext global::EnvDTE.DTE.UndoContext { get { throw new NotSupportedException(); } }
    global::EnvDTE.Macros global::EnvDTE.DTE.Macros { get { throw new NotSupportedException(); } }
    object global::EnvDTE.DTE.ActiveSolutionProjects { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.DTE.MacrosIDE { get { throw new NotSupportedException(); } }
    string global::EnvDTE.DTE.RegistryRoot { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.DTE.Application { get { throw new NotSupportedException(); } }
    global::EnvDTE.ContextAttributes global::EnvDTE.DTE.ContextAttributes { get { throw new NotSupportedException(); } }
    global::EnvDTE.SourceControl global::EnvDTE.DTE.SourceControl { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.DTE.SuppressUI { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.Debugger global::EnvDTE.DTE.Debugger { get { throw new NotSupportedException(); } }
    string global::EnvDTE.DTE.Edition { get { throw new NotSupportedException(); } }
    void global::EnvDTE.DTE.Quit() { throw new NotSupportedException(); }
    /// <summary>
    /// In Visual Studio this method returns an automation object registered under the given name;
    /// this stub ignores the name and throws NotSupportedException.
    /// </summary>
    object global::EnvDTE.DTE.GetObject(string Name) { throw new NotSupportedException(); }
    global::EnvDTE.Properties global::EnvDTE.DTE.get_Properties(string Category, string Page) { throw new NotSupportedException(); }
    global::EnvDTE.Window global::EnvDTE.DTE.OpenFile(string ViewKind, string FileName) { throw new NotSupportedException(); }
    bool global::EnvDTE.DTE.get_IsOpenFile(string ViewKind, string FileName) { throw new NotSupportedException(); }
    void global::EnvDTE.DTE.ExecuteCommand(string CommandName, string CommandArgs) { throw new NotSupportedException(); }
    global::EnvDTE.wizardResult global::EnvDTE.DTE.LaunchWizard(string VSZFile, ref object[] ContextParams) { throw new NotSupportedException(); }
    string global::EnvDTE.DTE.SatelliteDllPath(string Path, string Name) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.Project not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class ProjectBase : global::EnvDTE.Project
  {
    string global::EnvDTE.Project.Name { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    string global::EnvDTE.Project.FileName { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.Project.IsDirty { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.Projects global::EnvDTE.Project.Collection { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.Project.DTE { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Project.Kind { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the collection of the project's top-level items; this
    /// stub throws NotSupportedException.
    /// </summary>
    global::EnvDTE.ProjectItems global::EnvDTE.Project.ProjectItems { get { throw new NotSupportedException(); } }
    global::EnvDTE.Properties global::EnvDTE.Project.Properties { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Project.UniqueName { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the language-specific project object, which is a
    /// VSLangProj.VSProject for C# and Visual Basic projects; this stub throws
    /// NotSupportedException.
    /// </summary>
    object global::EnvDTE.Project.Object { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Project.ExtenderNames { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Project.ExtenderCATID { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the full path of the project file; this stub throws
    /// NotSupportedException.
    /// </summary>
    string global::EnvDTE.Project.FullName { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.Project.Saved { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.ConfigurationManager global::EnvDTE.Project.ConfigurationManager { get { throw new NotSupportedException(); } }
    global::EnvDTE.Globals global::EnvDTE.Project.Globals { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::EnvDTE.Project.ParentProjectItem { get { throw new NotSupportedException(); } }
    global::EnvDTE.CodeModel global::EnvDTE.Project.CodeModel { get { throw new NotSupportedException(); } }
    void global::EnvDTE.Project.SaveAs(string NewFileName) { throw new NotSupportedException(); }
    object global::EnvDTE.Project.get_Extender(string ExtenderName) { throw new NotSupportedException(); }
    void global::EnvDTE.Project.Save(string FileName) { throw new NotSupportedException(); }
    void global::EnvDTE.Project.Delete() { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.ProjectItems not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class ProjectItemsBase : global::EnvDTE.ProjectItems
  {
    object global::EnvDTE.ProjectItems.Parent { get { throw new NotSupportedException(); } }
    int global::EnvDTE.ProjectItems.Count { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.ProjectItems.DTE { get { throw new NotSupportedException(); } }
    string global::EnvDTE.ProjectItems.Kind { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::EnvDTE.ProjectItems.ContainingProject { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this method accepts a 1-based index or an item name and returns the
    /// matching item; this stub ignores the argument and throws NotSupportedException.
    /// </summary>
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.Item(object index) { throw new NotSupportedException(); }
    /// <summary>
    /// In Visual Studio this method enumerates the items in the collection; this stub throws
    /// NotSupportedException, so a foreach over a ProjectItems object fails at once.
    /// </summary>
    global::System.Collections.IEnumerator global::EnvDTE.ProjectItems.GetEnumerator() { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.AddFromFile(string FileName) { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.AddFromTemplate(string FileName, string Name) { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.AddFromDirectory(string Directory) { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.AddFolder(string Name, string Kind) { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::EnvDTE.ProjectItems.AddFromFileCopy(string FilePath) { throw new NotSupportedException(); }
    global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.ProjectItem not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class ProjectItemBase : global::EnvDTE.ProjectItem
  {
    bool global::EnvDTE.ProjectItem.IsDirty { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    short global::EnvDTE.ProjectItem.FileCount { get { throw new NotSupportedException(); } }
    string global::EnvDTE.ProjectItem.Name { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItems global::EnvDTE.ProjectItem.Collection { get { throw new NotSupportedException(); } }
    global::EnvDTE.Properties global::EnvDTE.ProjectItem.Properties { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.ProjectItem.DTE { get { throw new NotSupportedException(); } }
    string global::EnvDTE.ProjectItem.Kind { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItems global::EnvDTE.ProjectItem.ProjectItems { get { throw new NotSupportedException(); } }
    object global::EnvDTE.ProjectItem.Object { get { throw new NotSupportedException(); } }
    object global::EnvDTE.ProjectItem.ExtenderNames { get { throw new NotSupportedException(); } }
    string global::EnvDTE.ProjectItem.ExtenderCATID { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.ProjectItem.Saved { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.ConfigurationManager global::EnvDTE.ProjectItem.ConfigurationManager { get { throw new NotSupportedException(); } }
    global::EnvDTE.FileCodeModel global::EnvDTE.ProjectItem.FileCodeModel { get { throw new NotSupportedException(); } }
    global::EnvDTE.Document global::EnvDTE.ProjectItem.Document { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::EnvDTE.ProjectItem.SubProject { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::EnvDTE.ProjectItem.ContainingProject { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this method takes a 1-based index and returns the full path of that file of
    /// the item; this stub ignores the index and throws NotSupportedException.
    /// </summary>
    string global::EnvDTE.ProjectItem.get_FileNames(short index) { throw new NotSupportedException(); }
    bool global::EnvDTE.ProjectItem.SaveAs(string NewFileName) { throw new NotSupportedException(); }
    bool global::EnvDTE.ProjectItem.get_IsOpen(string ViewKind) { throw new NotSupportedException(); }
    global::EnvDTE.Window global::EnvDTE.ProjectItem.Open(string ViewKind) { throw new NotSupportedException(); }
    void global::EnvDTE.ProjectItem.Remove() { throw new NotSupportedException(); }
    void global::EnvDTE.ProjectItem.ExpandView() { throw new NotSupportedException(); }
    object global::EnvDTE.ProjectItem.get_Extender(string ExtenderName) { throw new NotSupportedException(); }
    void global::EnvDTE.ProjectItem.Save(string FileName) { throw new NotSupportedException(); }
    void global::EnvDTE.ProjectItem.Delete() { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.Properties not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class PropertiesBase : global::EnvDTE.Properties
  {
    object global::EnvDTE.Properties.Application { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Properties.Parent { get { throw new NotSupportedException(); } }
    int global::EnvDTE.Properties.Count { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.Properties.DTE { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this method accepts a property name or a 1-based index and returns the
    /// matching Property; this stub ignores the argument and throws NotSupportedException.
    /// </summary>
    global::EnvDTE.Property global::EnvDTE.Properties.Item(object index) { throw new NotSupportedException(); }
    global::System.Collections.IEnumerator global::EnvDTE.Properties.GetEnumerator() { throw new NotSupportedException(); }
    global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.Property not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class PropertyBase : global::EnvDTE.Property
  {
    /// <summary>
    /// In Visual Studio this property reads and writes the property's value; here both the getter
    /// and the setter throw NotSupportedException.
    /// </summary>
    object global::EnvDTE.Property.Value { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    short global::EnvDTE.Property.NumIndices { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Property.Application { get { throw new NotSupportedException(); } }
    global::EnvDTE.Properties global::EnvDTE.Property.Parent { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Property.Name { get { throw new NotSupportedException(); } }
    global::EnvDTE.Properties global::EnvDTE.Property.Collection { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Property.Object { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.Property.DTE { get { throw new NotSupportedException(); } }
    void global::EnvDTE.Property.let_Value(object lppvReturn) { throw new NotSupportedException(); }
    object global::EnvDTE.Property.get_IndexedValue(object Index1, object Index2, object Index3, object Index4) { throw new NotSupportedException(); }
    void global::EnvDTE.Property.set_IndexedValue(object Index1, object Index2, object Index3, object Index4, object Val) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.Document not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class DocumentBase : global::EnvDTE.Document
  {
    global::EnvDTE.DTE global::EnvDTE.Document.DTE { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.Kind { get { throw new NotSupportedException(); } }
    global::EnvDTE.Documents global::EnvDTE.Document.Collection { get { throw new NotSupportedException(); } }
    global::EnvDTE.Window global::EnvDTE.Document.ActiveWindow { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.FullName { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.Name { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.Path { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.Document.ReadOnly { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    bool global::EnvDTE.Document.Saved { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.Windows global::EnvDTE.Document.Windows { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::EnvDTE.Document.ProjectItem { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Document.Selection { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Document.ExtenderNames { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.ExtenderCATID { get { throw new NotSupportedException(); } }
    int global::EnvDTE.Document.IndentSize { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.Language { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    int global::EnvDTE.Document.TabSize { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Document.Type { get { throw new NotSupportedException(); } }
    void global::EnvDTE.Document.Activate() { throw new NotSupportedException(); }
    void global::EnvDTE.Document.Close(global::EnvDTE.vsSaveChanges Save) { throw new NotSupportedException(); }
    global::EnvDTE.Window global::EnvDTE.Document.NewWindow() { throw new NotSupportedException(); }
    bool global::EnvDTE.Document.Redo() { throw new NotSupportedException(); }
    bool global::EnvDTE.Document.Undo() { throw new NotSupportedException(); }
    global::EnvDTE.vsSaveStatus global::EnvDTE.Document.Save(string FileName) { throw new NotSupportedException(); }
    object global::EnvDTE.Document.Object(string ModelKind) { throw new NotSupportedException(); }
    object global::EnvDTE.Document.get_Extender(string ExtenderName) { throw new NotSupportedException(); }
    void global::EnvDTE.Document.PrintOut() { throw new NotSupportedException(); }
    void global::EnvDTE.Document.ClearBookmarks() { throw new NotSupportedException(); }
    bool global::EnvDTE.Document.MarkText(string Pattern, int Flags) { throw new NotSupportedException(); }
    bool global::EnvDTE.Document.ReplaceText(string FindText, string ReplaceText, int Flags) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.Window not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class WindowBase : global::EnvDTE.Window
  {
    global::EnvDTE.Windows global::EnvDTE.Window.Collection { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.Window.Visible { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    int global::EnvDTE.Window.Left { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    int global::EnvDTE.Window.Top { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    int global::EnvDTE.Window.Width { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    int global::EnvDTE.Window.Height { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.vsWindowState global::EnvDTE.Window.WindowState { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.vsWindowType global::EnvDTE.Window.Type { get { throw new NotSupportedException(); } }
    global::EnvDTE.LinkedWindows global::EnvDTE.Window.LinkedWindows { get { throw new NotSupportedException(); } }
    global::EnvDTE.Window global::EnvDTE.Window.LinkedWindowFrame { get { throw new NotSupportedException(); } }
    global::System.IntPtr global::EnvDTE.Window.HWnd { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Window.Kind { get { throw new NotSupportedException(); } }
    string global::EnvDTE.Window.ObjectKind { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Window.Object { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::EnvDTE.Window.ProjectItem { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::EnvDTE.Window.Project { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::EnvDTE.Window.DTE { get { throw new NotSupportedException(); } }
    global::EnvDTE.Document global::EnvDTE.Window.Document { get { throw new NotSupportedException(); } }
    object global::EnvDTE.Window.Selection { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.Window.Linkable { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    string global::EnvDTE.Window.Caption { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    bool global::EnvDTE.Window.IsFloating { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    bool global::EnvDTE.Window.AutoHides { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::EnvDTE.ContextAttributes global::EnvDTE.Window.ContextAttributes { get { throw new NotSupportedException(); } }
    void global::EnvDTE.Window.SetFocus() { throw new NotSupportedException(); }
    void global::EnvDTE.Window.SetKind(global::EnvDTE.vsWindowType eKind) { throw new NotSupportedException(); }
    void global::EnvDTE.Window.Detach() { throw new NotSupportedException(); }
    void global::EnvDTE.Window.Attach(global::System.IntPtr lWindowHandle) { throw new NotSupportedException(); }
    object global::EnvDTE.Window.get_DocumentData(string bstrWhichData) { throw new NotSupportedException(); }
    void global::EnvDTE.Window.Activate() { throw new NotSupportedException(); }
    void global::EnvDTE.Window.Close(global::EnvDTE.vsSaveChanges SaveChanges) { throw new NotSupportedException(); }
    void global::EnvDTE.Window.SetSelectionContainer(ref object[] Objects) { throw new NotSupportedException(); }
    void global::EnvDTE.Window.SetTabPicture(object Picture) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of EnvDTE.CodeModel not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class CodeModelBase : global::EnvDTE.CodeModel
  {
    global::EnvDTE.DTE global::EnvDTE.CodeModel.DTE { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::EnvDTE.CodeModel.Parent { get { throw new NotSupportedException(); } }
    string global::EnvDTE.CodeModel.Language { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this property returns the top-level code elements of the project; this stub
    /// throws NotSupportedException.
    /// </summary>
    global::EnvDTE.CodeElements global::EnvDTE.CodeModel.CodeElements { get { throw new NotSupportedException(); } }
    bool global::EnvDTE.CodeModel.IsCaseSensitive { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this method looks up a code type by its fully qualified name; this stub
    /// ignores the name and throws NotSupportedException.
    /// </summary>
    global::EnvDTE.CodeType global::EnvDTE.CodeModel.CodeTypeFromFullName(string Name) { throw new NotSupportedException(); }
    global::EnvDTE.CodeNamespace global::EnvDTE.CodeModel.AddNamespace(string Name, object Location, object Position) { throw new NotSupportedException(); }
    global::EnvDTE.CodeClass global::EnvDTE.CodeModel.AddClass(string Name, object Location, object Position, object Bases, object ImplementedInterfaces, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeInterface global::EnvDTE.CodeModel.AddInterface(string Name, object Location, object Position, object Bases, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeFunction global::EnvDTE.CodeModel.AddFunction(string Name, object Location, global::EnvDTE.vsCMFunction Kind, object Type, object Position, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeVariable global::EnvDTE.CodeModel.AddVariable(string Name, object Location, object Type, object Position, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeStruct global::EnvDTE.CodeModel.AddStruct(string Name, object Location, object Position, object Bases, object ImplementedInterfaces, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeEnum global::EnvDTE.CodeModel.AddEnum(string Name, object Location, object Position, object Bases, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeDelegate global::EnvDTE.CodeModel.AddDelegate(string Name, object Location, object Type, object Position, global::EnvDTE.vsCMAccess Access) { throw new NotSupportedException(); }
    global::EnvDTE.CodeAttribute global::EnvDTE.CodeModel.AddAttribute(string Name, object Location, string Value, object Position) { throw new NotSupportedException(); }
    void global::EnvDTE.CodeModel.Remove(object Element) { throw new NotSupportedException(); }
    bool global::EnvDTE.CodeModel.IsValidID(string Name) { throw new NotSupportedException(); }
    global::EnvDTE.CodeTypeRef global::EnvDTE.CodeModel.CreateCodeTypeRef(object Type) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of VSLangProj.VSProject not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class VSProjectBase : global::VSLangProj.VSProject
  {
    /// <summary>
    /// In Visual Studio this property returns the project's references collection; this stub throws
    /// NotSupportedException.
    /// </summary>
    global::VSLangProj.References global::VSLangProj.VSProject.References { get { throw new NotSupportedException(); } }
    global::VSLangProj.BuildManager global::VSLangProj.VSProject.BuildManager { get { throw new NotSupportedException(); } }
    global::EnvDTE.DTE global::VSLangProj.VSProject.DTE { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::VSLangProj.VSProject.Project { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::VSLangProj.VSProject.WebReferencesFolder { get { throw new NotSupportedException(); } }
    string global::VSLangProj.VSProject.TemplatePath { get { throw new NotSupportedException(); } }
    bool global::VSLangProj.VSProject.WorkOffline { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    global::VSLangProj.Imports global::VSLangProj.VSProject.Imports { get { throw new NotSupportedException(); } }
    global::VSLangProj.VSProjectEvents global::VSLangProj.VSProject.Events { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::VSLangProj.VSProject.CreateWebReferencesFolder() { throw new NotSupportedException(); }
    global::EnvDTE.ProjectItem global::VSLangProj.VSProject.AddWebReference(string bstrUrl) { throw new NotSupportedException(); }
    void global::VSLangProj.VSProject.Refresh() { throw new NotSupportedException(); }
    void global::VSLangProj.VSProject.CopyProject(string bstrDestFolder, string bstrDestUNCPath, global::VSLangProj.prjCopyProjectOption copyProjectOption, string bstrUsername, string bstrPassword) { throw new NotSupportedException(); }
    void global::VSLangProj.VSProject.Exec(global::VSLangProj.prjExecCommand command, int bSuppressUI, object varIn, out object pVarOut) { throw new NotSupportedException(); }
    void global::VSLangProj.VSProject.GenerateKeyPairFiles(string strPublicPrivateFile, string strPublicOnlyFile) { throw new NotSupportedException(); }
    string global::VSLangProj.VSProject.GetUniqueFilename(object pDispatch, string bstrRoot, string bstrDesiredExt) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of VSLangProj.References not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class ReferencesBase : global::VSLangProj.References
  {
    global::EnvDTE.DTE global::VSLangProj.References.DTE { get { throw new NotSupportedException(); } }
    object global::VSLangProj.References.Parent { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::VSLangProj.References.ContainingProject { get { throw new NotSupportedException(); } }
    int global::VSLangProj.References.Count { get { throw new NotSupportedException(); } }
    global::VSLangProj.Reference global::VSLangProj.References.Item(object index) { throw new NotSupportedException(); }
    global::System.Collections.IEnumerator global::VSLangProj.References.GetEnumerator() { throw new NotSupportedException(); }
    /// <summary>
    /// In Visual Studio this method searches the references for the given identity; this stub
    /// ignores the identity and throws NotSupportedException.
    /// </summary>
    global::VSLangProj.Reference global::VSLangProj.References.Find(string bstrIdentity) { throw new NotSupportedException(); }
    global::VSLangProj.Reference global::VSLangProj.References.Add(string bstrPath) { throw new NotSupportedException(); }
    global::VSLangProj.Reference global::VSLangProj.References.AddActiveX(string bstrTypeLibGuid, int lMajorVer, int lMinorVer, int lLocaleId, string bstrWrapperTool) { throw new NotSupportedException(); }
    global::VSLangProj.Reference global::VSLangProj.References.AddProject(global::EnvDTE.Project pProject) { throw new NotSupportedException(); }
    global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() { throw new NotSupportedException(); }
  }

  /// <summary>Every member of VSLangProj.Reference not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class ReferenceBase : global::VSLangProj.Reference
  {
    global::EnvDTE.DTE global::VSLangProj.Reference.DTE { get { throw new NotSupportedException(); } }
    global::VSLangProj.References global::VSLangProj.Reference.Collection { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::VSLangProj.Reference.ContainingProject { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Name { get { throw new NotSupportedException(); } }
    global::VSLangProj.prjReferenceType global::VSLangProj.Reference.Type { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Identity { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Path { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Description { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Culture { get { throw new NotSupportedException(); } }
    int global::VSLangProj.Reference.MajorVersion { get { throw new NotSupportedException(); } }
    int global::VSLangProj.Reference.MinorVersion { get { throw new NotSupportedException(); } }
    int global::VSLangProj.Reference.RevisionNumber { get { throw new NotSupportedException(); } }
    int global::VSLangProj.Reference.BuildNumber { get { throw new NotSupportedException(); } }
    bool global::VSLangProj.Reference.StrongName { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::VSLangProj.Reference.SourceProject { get { throw new NotSupportedException(); } }
    bool global::VSLangProj.Reference.CopyLocal { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
    object global::VSLangProj.Reference.ExtenderNames { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.ExtenderCATID { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.PublicKeyToken { get { throw new NotSupportedException(); } }
    string global::VSLangProj.Reference.Version { get { throw new NotSupportedException(); } }
    void global::VSLangProj.Reference.Remove() { throw new NotSupportedException(); }
    object global::VSLangProj.Reference.get_Extender(string ExtenderName) { throw new NotSupportedException(); }
  }

  /// <summary>Every member of VSLangProj.VSProjectItem not supported; subclasses re-implement what the design-time code calls.</summary>
  public abstract class VSProjectItemBase : global::VSLangProj.VSProjectItem
  {
    global::EnvDTE.DTE global::VSLangProj.VSProjectItem.DTE { get { throw new NotSupportedException(); } }
    global::EnvDTE.ProjectItem global::VSLangProj.VSProjectItem.ProjectItem { get { throw new NotSupportedException(); } }
    global::EnvDTE.Project global::VSLangProj.VSProjectItem.ContainingProject { get { throw new NotSupportedException(); } }
    /// <summary>
    /// In Visual Studio this method runs the custom tool associated with the item to regenerate its
    /// output; this stub does no work and throws NotSupportedException.
    /// </summary>
    void global::VSLangProj.VSProjectItem.RunCustomTool() { throw new NotSupportedException(); }
  }

}

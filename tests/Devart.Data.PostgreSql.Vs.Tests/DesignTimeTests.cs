using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Devart.Common;
using Devart.Common.Design;
using Devart.Common.Vs.DDEX;
using DteHost;
using Microsoft.VisualStudio.Data;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Xunit;

// The design-time part's jobs, with Visual Studio's part done by the stand-ins in stubs/DteHost.
// One class: a test changes EnvironmentConfig, which IdeFactory reads.
public class DesignTimeTests
{
  /// <summary>
  /// The package type is found by name in IdeFactory's assembly. GetType returns null if no such
  /// type exists there, and every test that creates the package would then fail.
  /// </summary>
  static readonly Type PackageType = typeof(IdeFactory).Assembly.GetType("Devart.Data.PostgreSql.Vs.PgSqlDataProviderPackage");

  /// <summary>
  /// Builds a new DTE with one C# project, "Demo", rooted at /tmp/Demo. It returns the DTE and
  /// hands the project out for the tests that wrap it.
  /// </summary>
  static Dte NewSolution(out Project project)
  {
    var dte = new Dte();
    project = dte.AddProject("Demo", VsIdeProject.ProjectKindCSharp, "/tmp/Demo");
    return dte;
  }

  [Fact]
  public void PackageGivesItsAboutBoxDetails()
  {
    // Passing true lets CreateInstance use a non-public parameterless constructor.
    var product = (IVsInstalledProduct)Activator.CreateInstance(PackageType, true);
    string name, details, id;
    // 0 is the COM success code (S_OK) that OfficialName must return.
    Assert.Equal(0, product.OfficialName(out name));
    product.ProductDetails(out details);
    product.ProductID(out id);
    Assert.Equal("Devart dotConnect for PostgreSQL", name);
    Assert.StartsWith(name + "\r\nCopyright", details);
    Assert.Equal("7.12.1328.0", id);
    // TruncateVersion keeps at most the first two dot-separated parts: "7.12.1328" gives "7.12",
    // and "7" has fewer parts, so it comes back unchanged.
    Assert.Equal("7.12", Utils.TruncateVersion("7.12.1328", 2));
    Assert.Equal("7", Utils.TruncateVersion("7", 2));
  }

  [Fact]
  public void ConnectionSupportCachesItsServicesAndMakesThePrompt()
  {
    // The factory is the service type named by the package's first ProvideService attribute, and
    // it is created the same way as the package.
    Type factoryType = PackageType.GetCustomAttributes<ProvideServiceAttribute>().First().Service;
    var factory = (DataProviderObjectFactory)Activator.CreateInstance(factoryType, true);
    var support = (DataConnectionSupport)factory.CreateObject(typeof(DataConnectionSupport));
    var connection = new DataConnection();
    // The site matters because DataSourceInformation is built from Site as DataConnection, so its
    // Connection must be this object.
    support.Site = connection;

    // Each of these five services must be a provider type whose name starts with PgSql, and a
    // second request must return the same instance, so they are cached.
    foreach (Type cached in new[] { typeof(DataViewSupport), typeof(DataObjectSupport), typeof(DataObjectIdentifierResolver), typeof(DataObjectIdentifierConverter), typeof(DataObjectItemComparer) })
    {
      object first = support.GetService(cached);
      Assert.StartsWith("PgSql", first.GetType().Name);
      Assert.Same(first, support.GetService(cached));
    }
    var information = (DataSourceInformation)support.GetService(typeof(DataSourceInformation));
    Assert.Same(connection, information.Connection);
    // DataSourceInformation is not cached: each request creates a new one.
    Assert.NotSame(information, support.GetService(typeof(DataSourceInformation)));
    // Asking for a type the support itself is must return the support, and an unrelated type such
    // as string must return null.
    Assert.Same(support, support.GetService(typeof(DataConnectionSupport)));
    Assert.Null(support.GetService(typeof(string)));

    // The prompt service must return a ConnectForm that holds this support and has the provider's
    // connection UI control among its Controls, already given provider connection properties.
    var prompt = (ConnectForm)support.GetService(typeof(DataConnectionPromptDialog));
    Assert.Same(support, prompt.ConnectionSupport);
    Assert.Equal("PgSqlConnectionUIControl", prompt.ConnectionControl.GetType().Name);
    Assert.Contains(prompt.ConnectionControl, prompt.Controls.Cast<Control>());
    Assert.Equal("PgSqlConnectionProperties", prompt.ConnectionControl.ConnectionProperties.GetType().Name);
    Assert.Equal("PgSqlConnectionUIControl", factory.CreateObject(typeof(DataConnectionUIControl)).GetType().Name);
    // The factory returns null for a type it does not create.
    Assert.Null(factory.CreateObject(typeof(string)));
  }

  [Fact]
  public void IdeFactoryWrapsTheDteAndRefusesAnUnknownIde()
  {
    Project project;
    Dte dte = NewSolution(out project);
    ProjectItem item = (ProjectItem)project.ProjectItems.AddFromFile("/tmp/Demo/Form1.cs");
    // The designer host's service container holds the project item, which is how IdeFactory is
    // expected to find the item and its project from a host.
    var services = new ServiceContainer();
    services.AddService(typeof(EnvDTE.ProjectItem), item);
    var host = (IDesignerHost)new DesignSurface(services).GetService(typeof(IDesignerHost));

    Assert.IsType<VsIde>(IdeFactory.CreateIde(dte));
    Assert.Equal("Demo", IdeFactory.CreateProject((IServiceProvider)dte).Name);
    Assert.Equal("Demo", IdeFactory.CreateProject(host).Name);
    Assert.Equal("Form1.cs", IdeFactory.CreateProjectItem(host).Name);
    // A DTE with no projects gives null rather than an exception.
    Assert.Null(IdeFactory.CreateProject((IServiceProvider)new Dte()));

    // With an unknown environment level, both IdeFactory calls must throw NotSupportedException.
    // The finally block restores Vsnet7 so tests that read this static setting afterwards are
    // unaffected.
    EnvironmentConfig.EnvironmentLevel = EnvironmentLevel.Unknown;
    try
    {
      Assert.Throws<NotSupportedException>(() => IdeFactory.CreateIde(dte));
      Assert.Throws<NotSupportedException>(() => IdeFactory.CreateProject(host));
    }
    finally
    {
      EnvironmentConfig.EnvironmentLevel = EnvironmentLevel.Vsnet7;
    }
  }

  [Fact]
  public void ProjectAddsReferencesOnceAndItemsAndTellsItsLanguage()
  {
    Project project;
    NewSolution(out project);
    var demo = new VsIdeProject(project);
    demo.AddReference("System.Data");
    // Adding "SYSTEM.DATA" after "System.Data" must not add a second reference, because duplicates
    // are matched without regard to case. That leaves two paths, checked by file name.
    demo.AddReference("SYSTEM.DATA");
    demo.AddReference("System.Xml");
    Assert.Equal(new[] { "System.Data.dll", "System.Xml.dll" }, demo.GetReferencedAssembliesPaths().Select(System.IO.Path.GetFileName));

    demo.Items.AddFromFile("/tmp/Demo/a.cs");
    demo.Items.AddFromFile("/tmp/Demo/b.txt");
    Assert.Equal(new[] { "a.cs", "b.txt" }, demo.Items.Cast<IIdeProjectItem>().Select(i => i.Name));
    // Items is indexed from 0, so index 2 of two items throws IndexOutOfRangeException.
    Assert.Throws<IndexOutOfRangeException>(() => demo.Items[2]);
    Assert.Equal("/tmp/Demo", demo.Path);
    Assert.Equal("Demo", demo.DefaultNamespace);
    Assert.False(demo.IsWebProject);

    // Language is read from the code model's language GUID, and a new project has none. Each GUID
    // below is set in turn and must map to its paired language; both the ...32 and ...36 GUIDs
    // give MC.
    Assert.Equal(DotNetLanguage.Unknown, demo.Language);
    var languages = new[] {
      Tuple.Create("{B5E9BD34-6D3E-4B5D-925E-8A43B79820B4}", DotNetLanguage.CSharp),
      Tuple.Create("{B5E9BD33-6D3E-4B5D-925E-8A43B79820B4}", DotNetLanguage.VB),
      Tuple.Create("{B5E9BD32-6D3E-4B5D-925E-8A43B79820B4}", DotNetLanguage.MC),
      Tuple.Create("{B5E9BD36-6D3E-4B5D-925E-8A43B79820B4}", DotNetLanguage.MC),
      Tuple.Create("{1767DA8E-7BCF-47a1-BD88-F9EAEA876B30}", DotNetLanguage.Delphi),
      Tuple.Create("{00000000-0000-0000-0000-000000000000}", DotNetLanguage.Unknown) };
    foreach (var language in languages)
    {
      project.CodeModel = new CodeModel { Language = language.Item1 };
      Assert.Equal(language.Item2, demo.Language);
    }
  }

  [Fact]
  public void CurrentProjectComesFromTheDesignerDocumentOrTheSolution()
  {
    Project project;
    Dte dte = NewSolution(out project);
    var form = (ProjectItem)project.ProjectItems.AddFromFile("/tmp/Demo/Form1.cs");
    IDesignerHost host;
    IIdeProject current;
    string document;

    // With no active document, the project comes from the solution, there is no designer host, and
    // the document name is the project's name.
    VsIdeProject.GetCurrentProject(dte, out host, out current, out document);
    Assert.Null(host);
    Assert.Equal("Demo", current.Name);
    Assert.Equal("Demo", document);

    var services = new ServiceContainer();
    services.AddService(typeof(EnvDTE.ProjectItem), form);
    var designer = (IDesignerHost)new DesignSurface(services).GetService(typeof(IDesignerHost));
    // When the active window shows a designer and the item's SubType is "Form", the host is
    // returned and the document name is the file name.
    form.Properties.Item("SubType").Value = "Form";
    dte.ActiveDocument = new Document { Name = "Form1.cs", ProjectItem = form, ActiveWindow = new Window { Kind = "Document", Object = designer } };
    VsIdeProject.GetCurrentProject(dte, out host, out current, out document);
    Assert.Same(designer, host);
    Assert.Equal("Form1.cs", document);
    Assert.True(current.Equals(project));

    // Setting SubType to "Code" makes the same document count as having no designer: host is null
    // and the name falls back to the project's.
    form.Properties.Item("SubType").Value = "Code";
    VsIdeProject.GetCurrentProject(dte, out host, out current, out document);
    Assert.Null(host);
    Assert.Equal("Demo", document);
  }

  [Fact]
  public void WebSiteKeepsItsFilesInAppCode()
  {
    var dte = new Dte();
    // The web kind is lowercased here, so IsWebProject is true only if the kind is matched without
    // regard to case.
    Project project = dte.AddProject("Site", VsIdeProject.ProjectKindWeb.ToLowerInvariant(), "/tmp/Site");
    var site = new VsIdeProject(project);
    Assert.True(site.IsWebProject);
    Assert.Null(site.DefaultNamespace);

    // Files under App_Code go into one App_Code folder item. Two files leave one top-level item,
    // with both files as its sub-items in order.
    IIdeProjectItem first = site.Items.AddFromFile("/tmp/Site/App_Code/A.cs");
    site.Items.AddFromFile("/tmp/Site/App_Code/B.cs");
    IIdeProjectItem codeFolder = site.GetWebAppCodeFolder();
    Assert.Equal("App_Code", codeFolder.Name);
    Assert.Equal(1, site.Items.Count);
    Assert.Equal(new[] { "A.cs", "B.cs" }, codeFolder.SubItems.Cast<IIdeProjectItem>().Select(i => i.Name));
    // A new item has no custom tool, and RunCustomTool must still return without throwing.
    Assert.Null(first.CustomTool);
    first.RunCustomTool();

    site.AddReference("System.Web");
    // Web site references are also matched without regard to case, counted through the site
    // automation object.
    site.AddReference("system.web");
    Assert.Equal(1, ((VsWebSite.VSWebSite)project.Object).References.Count);

    // Once Project.Object is not a VSWebSite, reading the App_Code folder and adding App_Code
    // files both throw ApplicationException.
    project.Object = new object();
    var notASite = new VsIdeProject(project);
    Assert.Throws<ApplicationException>(() => notASite.GetWebAppCodeFolder());
    Assert.Throws<ApplicationException>(() => notASite.Items.AddFromFile("/tmp/Site/App_Code/C.cs"));
  }

  [Fact]
  public void ProjectItemSetsItsPropertiesAndRunsItsTools()
  {
    Project project;
    NewSolution(out project);
    var demo = new VsIdeProject(project);
    IIdeProjectItem item = demo.Items.AddFromFile("/tmp/Demo/Strings.resx");
    // GetService exposes the wrapped automation item, so the test can check what the wrapper wrote
    // to it.
    var handle = (ProjectItem)item.GetService(typeof(EnvDTE.ProjectItem));

    Assert.Equal("/tmp/Demo/Strings.resx", item.Path);
    Assert.Equal(BuildAction.Content, item.BuildAction);
    item.BuildAction = BuildAction.EmbeddedResource;
    Assert.Equal(BuildAction.EmbeddedResource, item.BuildAction);
    // A .resx starts as Content; setting EmbeddedResource stores 3 in the automation item's
    // BuildAction property.
    Assert.Equal(3, handle.Properties.Item("BuildAction").Value);
    item.CustomTool = "ResXFileCodeGenerator";
    Assert.Equal("ResXFileCodeGenerator", item.CustomTool);
    item.RunCustomTool();
    Assert.Equal(1, ((VSProjectItem)handle.Object).CustomToolRuns);

    // SaveIfDirty saves only a dirty item: the first call leaves SavedAs null, and once IsDirty is
    // set the item is saved to the given path.
    item.SaveIfDirty("/tmp/Demo/Strings.resx");
    Assert.Null(handle.SavedAs);
    handle.IsDirty = true;
    item.SaveIfDirty("/tmp/Demo/Strings.resx");
    Assert.Equal("/tmp/Demo/Strings.resx", handle.SavedAs);

    // Sub-items are indexed from 0 and report the wrapping project as theirs. Removing the parent
    // item leaves the project with no items.
    IIdeProjectItem child = item.SubItems.AddFromFile("/tmp/Demo/Strings.Designer.cs");
    Assert.Equal(1, item.SubItems.Count);
    Assert.True(child.Equals(item.SubItems[0]));
    Assert.Same(demo, child.Project);
    Assert.Throws<IndexOutOfRangeException>(() => item.SubItems[1]);
    item.RemoveFromProject();
    Assert.Equal(0, demo.Items.Count);
  }

  [Fact]
  public void EnumeratorStepsOverItemsAndRefusesCurrentOutsideThem()
  {
    Project project;
    NewSolution(out project);
    var demo = new VsIdeProject(project);
    demo.Items.AddFromFile("/tmp/Demo/a.cs");
    demo.Items.AddFromFile("/tmp/Demo/b.cs");
    IEnumerator items = demo.Items.GetEnumerator();

    // The enumerator starts before the first item, and Current throws there and again once
    // MoveNext has returned false. Reset goes back to the start.
    Assert.Throws<InvalidOperationException>(() => items.Current);
    Assert.True(items.MoveNext());
    Assert.Equal("a.cs", ((IIdeProjectItem)items.Current).Name);
    Assert.True(items.MoveNext());
    Assert.False(items.MoveNext());
    Assert.Throws<InvalidOperationException>(() => items.Current);
    items.Reset();
    Assert.True(items.MoveNext());
    Assert.Equal("a.cs", ((IIdeProjectItem)items.Current).Name);
  }

  [Fact]
  public void IdeAnswersServicesAndRefusesNullsAndHelp()
  {
    Project project;
    Dte dte = NewSolution(out project);
    var demo = new VsIdeProject(project);
    Assert.Same(project, demo.GetService(typeof(EnvDTE.Project)));
    var ide = (IIde)demo.GetService(typeof(IIde));
    // The IDE returns null for an empty service name and for the shell's GUID string, and it does
    // not support DisplayHelpTopic.
    Assert.Null(ide.GetService(""));
    Assert.Null(ide.GetService(typeof(SVsShell).GUID.ToString()));
    Assert.Throws<NotSupportedException>(() => ide.DisplayHelpTopic("ms-help://topic"));
    // The constructors throw on null, while VsIde.Create(null) returns null and
    // VsIdeProject.Create(null) throws.
    Assert.Throws<ArgumentNullException>(() => new VsIde(null));
    Assert.Null(VsIde.Create(null));
    Assert.Throws<ArgumentNullException>(() => new VsIdeProject(null));
    Assert.Throws<ArgumentNullException>(() => new VsIdeProjectItem(demo, null));
    Assert.Throws<ArgumentNullException>(() => VsIdeProject.Create(null));
  }

  /// <summary>
  /// An editor page with two text boxes placed by Top; Tab exposes the protected ProcessTabKey.
  /// </summary>
  class Page : EditorFrame
  {
    public readonly TextBox First = new TextBox { Top = 10 }, Last = new TextBox { Top = 40 };
    public Page() { Controls.Add(First); Controls.Add(Last); }
    public bool Tab(bool forward) { return ProcessTabKey(forward); }
  }

  [Fact]
  public void EditorFrameFillsItsFormMarksItModifiedAndTabsOn()
  {
    using (var form = new ComponentEditorForm())
    {
      var page = new Page();
      var after = new Button { Text = "OK" };
      form.Controls.Add(page);
      form.Controls.Add(after);
      // The form is shown and its messages pumped so the page is created inside it before Dock is
      // checked.
      form.Show();
      Application.DoEvents();
      Assert.Equal(DockStyle.Fill, page.Dock);

      // Marking the page modified marks the form too; clearing the page's flag later leaves the
      // form marked.
      page.Modified = true;
      Assert.True(form.Modified);
      page.Modified = false;
      Assert.False(page.Modified);
      Assert.True(form.Modified);

      // Tabbing forward from the page's last text box must leave the page and focus the OK button
      // that follows it on the form.
      page.Last.Focus();
      Assert.True(page.Tab(true));
      Assert.Same(after, form.ActiveControl);
    }
  }

  [Fact]
  public void CodeTypeFullNameHasItsNamespaceWhenThereIsOne()
  {
    // FullName joins namespace and name with a dot, or is the name alone when the namespace is
    // null. A property keeps the type it was created with as its IdeCodeType.
    var orders = new IdeCodeType(null, "Orders", "Demo.Data");
    orders.Properties.Add(new IdeCodeProperty(orders, "Id", "System.Int32"));
    Assert.Equal("Demo.Data.Orders", orders.FullName);
    Assert.Equal("Orders", new IdeCodeType(null, "Orders", null).FullName);
    Assert.Same(orders, ((IdeCodeProperty)orders.Properties[0]).IdeCodeType);
  }
}

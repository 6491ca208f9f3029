// Does Visual Studio's part for the design-time code: creates the package and the DDEX objects as
// the host does from their registration, drives the IDE wrappers over a small solution of stand-in
// DTE objects, and shows a component editor page. Run it under Xvfb: xvfb-run mono Example.exe
using System;
using System.ComponentModel.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Devart.Common.Design;
using Devart.Common.Vs.DDEX;
using DteHost;
using Microsoft.VisualStudio.Data;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;

static class Program
{
  /// <summary>
  /// Assigned to the Demo project's code model below, before the wrapper's Language is printed.
  /// </summary>
  const string CSharpLanguage = "{B5E9BD34-6D3E-4B5D-925E-8A43B79820B4}";

  /// <summary>
  /// Windows Forms expects its UI thread to be a single-threaded apartment, and the editor form is
  /// shown from this thread.
  /// </summary>
  [STAThread]
  static void Main()
  {
    // The package, created by its type as the host does from its registration.
    Assembly design = typeof(IdeFactory).Assembly;
    Type packageType = design.GetType("Devart.Data.PostgreSql.Vs.PgSqlDataProviderPackage");
    // Passing true lets Activator use a non-public parameterless constructor as well as a public
    // one.
    var product = (IVsInstalledProduct)Activator.CreateInstance(packageType, true);
    string name, details, id;
    // ProviderPackage implements these methods explicitly, so they are reachable only through the
    // interface; each returns S_OK with the subclass's ProviderName, ProviderDetails or
    // ProviderID.
    product.OfficialName(out name);
    product.ProductDetails(out details);
    product.ProductID(out id);
    Console.WriteLine("About box: " + name + " / " + id);
    Console.WriteLine(details);

    // The DDEX objects, from the factory service that the package registers.
    Type factoryType = packageType.GetCustomAttributes<ProvideServiceAttribute>().First().Service;
    // First, on the line above, throws if the package has no ProvideService attribute.
    var factory = (DataProviderObjectFactory)Activator.CreateInstance(factoryType, true);
    // For this type the factory returns a PgSqlConnectionSupport; it returns null for every type
    // other than the three it checks.
    var support = (DataConnectionSupport)factory.CreateObject(typeof(DataConnectionSupport));
    // Set before any service is requested; four of the PostgreSQL service classes take a
    // DataConnection in their constructors.
    support.Site = new DataConnection();
    Console.WriteLine("Connection support: " + support.GetType().Name + " for " + ((Microsoft.VisualStudio.Data.AdoDotNet.AdoDotNetConnectionSupport)support).ProviderInvariantName);
    foreach (Type service in new[] { typeof(DataViewSupport), typeof(DataObjectSupport), typeof(DataObjectIdentifierResolver),
      typeof(DataSourceInformation), typeof(DataObjectIdentifierConverter), typeof(DataObjectItemComparer) })
    {
      // Compares two calls by reference: the same object means the support keeps it, as
      // ProviderConnectionSupport's protected fields allow, while different objects mean each call
      // builds a new one.
      object first = support.GetService(service), second = support.GetService(service);
      Console.WriteLine("  " + service.Name + ": " + first.GetType().Name + (first == second ? ", cached" : ", made anew"));
    }
    Console.WriteLine("  DataConnectionSupport (base): " + support.GetService(typeof(DataConnectionSupport)).GetType().Name);
    // ProviderConnectionSupport makes a new ConnectForm on every such request and has the
    // provider's InitializeConnectForm fill it, so ConnectionControl is set only if that override
    // calls Initialize.
    var prompt = (ConnectForm)support.GetService(typeof(DataConnectionPromptDialog));
    Console.WriteLine("  Connection prompt: " + prompt.GetType().Name + " holding " + prompt.ConnectionControl.GetType().Name);

    // The IDE wrappers over a small solution.
    var dte = new Dte();
    var project = dte.AddProject("Demo", VsIdeProject.ProjectKindCSharp, "/tmp/Demo");
    project.CodeModel = new CodeModel { Language = CSharpLanguage };
    IIde ide = IdeFactory.CreateIde(dte);
    // Dte answers only DTE and _DTE as services through this interface.
    IIdeProject demo = IdeFactory.CreateProject((IServiceProvider)dte);
    Console.WriteLine("CreateIde: " + ide.GetType().Name + ", CreateProject: " + demo.Name);
    demo.AddReference("System.Data");
    // Differs from the previous name only in case; the printed list shows whether the wrapper adds
    // it a second time.
    demo.AddReference("system.data");
    Console.WriteLine("References after adding System.Data twice: " + string.Join(", ", demo.GetReferencedAssembliesPaths()));
    IIdeProjectItem form = demo.Items.AddFromFile("/tmp/Demo/Form1.cs");
    demo.Items.AddFromFile("/tmp/Demo/Readme.txt");
    foreach (IIdeProjectItem item in demo.Items)
      Console.WriteLine("  item " + item.Name + " at " + item.Path);
    Console.WriteLine("Language: " + demo.Language + ", Path: " + demo.Path + ", DefaultNamespace: " + demo.DefaultNamespace);

    // DesignSurface passes requests its host can't answer on to this parent container, so the
    // designer-based factory calls below can reach the item's EnvDTE.ProjectItem through the host.
    var services = new ServiceContainer();
    services.AddService(typeof(EnvDTE.ProjectItem), form.GetService(typeof(EnvDTE.ProjectItem)));
    var host = (IDesignerHost)new DesignSurface(services).GetService(typeof(IDesignerHost));
    Console.WriteLine("CreateProject(designer): " + IdeFactory.CreateProject(host).Name + ", CreateProjectItem(designer): " + IdeFactory.CreateProjectItem(host).Name);

    IDesignerHost currentHost;
    IIdeProject current;
    string document;
    // No ActiveDocument has been set yet, so this call has no designer document to find.
    VsIdeProject.GetCurrentProject(dte, out currentHost, out current, out document);
    Console.WriteLine("GetCurrentProject, no document: " + current.Name + ", " + document + ", designer " + (currentHost != null));
    ((EnvDTE.ProjectItem)form.GetService(typeof(EnvDTE.ProjectItem))).Properties.Item("SubType").Value = "Form";
    // The active document now belongs to the form item, whose SubType has just been set to Form,
    // and its window's Object is the designer host made above.
    dte.ActiveDocument = new Document { Name = "Form1.cs", ProjectItem = (EnvDTE.ProjectItem)form.GetService(typeof(EnvDTE.ProjectItem)), ActiveWindow = new Window { Kind = "Document", Object = host } };
    VsIdeProject.GetCurrentProject(dte, out currentHost, out current, out document);
    Console.WriteLine("GetCurrentProject, designer document: " + current.Name + ", " + document + ", designer " + (currentHost != null));

    var site = new VsIdeProject(dte.AddProject("Site", VsIdeProject.ProjectKindWeb, "/tmp/Site"));
    IIdeProjectItem util = site.Items.AddFromFile("/tmp/Site/App_Code/Util.cs");
    site.AddReference("System.Web");
    site.AddReference("System.Web");
    Console.WriteLine("Web site: " + util.Name + " in " + site.GetWebAppCodeFolder().Name + " (" + site.GetWebAppCodeFolder().SubItems.Count + " file), project items " + site.Items.Count
      + ", references " + ((VsWebSite.VSWebSite)((EnvDTE.Project)site.GetService(typeof(EnvDTE.Project))).Object).References.Count
      + ", DefaultNamespace " + (site.DefaultNamespace ?? "null"));

    form.BuildAction = BuildAction.EmbeddedResource;
    form.CustomTool = "ResXFileCodeGenerator";
    Console.WriteLine("Item " + form.Name + ": Path " + form.Path + ", BuildAction " + form.BuildAction + ", CustomTool " + form.CustomTool);
    var handle = (ProjectItem)form.GetService(typeof(EnvDTE.ProjectItem));
    handle.IsDirty = true;
    form.SaveIfDirty("/tmp/Demo/Form1.cs");
    form.RunCustomTool();
    form.SubItems.AddFromFile("/tmp/Demo/Form1.Designer.cs");
    Console.WriteLine("  saved as " + handle.SavedAs + ", custom tool runs " + ((VSProjectItem)handle.Object).CustomToolRuns + ", sub-items " + form.SubItems.Count);
    form.RemoveFromProject();
    Console.WriteLine("  removed: project items " + demo.Items.Count);
    // Dte implements only System.IServiceProvider and not the COM service provider, hence the
    // printed fallback.
    Console.WriteLine("VsIde.GetService: " + (ide.GetService(typeof(SVsShell).GUID.ToString()) ?? "null (not a COM service provider)"));
    try { ide.DisplayHelpTopic("ms-help://dotConnect"); }
    catch (NotSupportedException e) { Console.WriteLine("VsIde.DisplayHelpTopic: NotSupportedException " + e.Message); }

    // A component editor page.
    var editor = new ComponentEditorForm { Text = "Component editor", Width = 500, Height = 300 };
    var page = new Page();
    editor.Controls.Add(page);
    editor.Show();
    // Pumps pending messages so that the form and its page are laid out before their size is read.
    Application.DoEvents();
    Console.WriteLine("Editor page fills the form: " + (page.Dock == DockStyle.Fill) + " (" + page.Width + "x" + page.Height + ")");
    // Setting and then clearing the page's flag shows whether the form's Modified follows it both
    // ways.
    page.Modified = true;
    Console.WriteLine("Page modified: form Modified " + editor.Modified);
    page.Modified = false;
    Console.WriteLine("Page unmodified: form Modified " + editor.Modified);
    // Keeps the form on screen for about two seconds, pumping messages every 50 ms so that it
    // keeps painting.
    DateTime until = DateTime.Now.AddSeconds(2);
    while (DateTime.Now < until) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
    editor.Close();

    // Code types.
    var orders = new IdeCodeType(form, "Orders", "Demo.Data");
    // The property is built with its owning type and then added to that type's list.
    orders.Properties.Add(new IdeCodeProperty(orders, "Id", "System.Int32"));
    Console.WriteLine("IdeCodeType: " + orders.FullName + " with " + ((IdeCodeProperty)orders.Properties[0]).Name + " : "
      + ((IdeCodeProperty)orders.Properties[0]).Type + "; without namespace: " + new IdeCodeType(form, "Orders", null).FullName);
  }

  class Page : EditorFrame
  {
    public Page()
    {
      // Two text boxes placed 30 pixels apart give the page some content.
      Controls.Add(new TextBox { Text = "Name", Left = 10, Top = 10 });
      Controls.Add(new TextBox { Text = "Value", Left = 10, Top = 40 });
    }
  }
}

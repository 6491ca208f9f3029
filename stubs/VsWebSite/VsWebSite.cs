// Stand-in for Visual Studio's VsWebSite automation interfaces, which the host provides and no
// registry serves: only the web site's assembly references, as the design-time code uses them.
namespace VsWebSite
{
  /// <summary>The automation object (Project.Object) of a web site project.</summary>
  public interface VSWebSite
  {
    AssemblyReferences References { get; }
  }

  /// <summary>A web site's assembly references, numbered from 1.</summary>
  public interface AssemblyReferences
  {
    int Count { get; }
    AssemblyReference Item(object index);
    AssemblyReference AddFromGAC(string assemblyName);
  }

  public interface AssemblyReference
  {
    string Name { get; }
  }
}

using System;
using System.Collections;

namespace Devart.Common.Design {

	/// <summary>The IDE that hosts the designers.</summary>
	public interface IIde {
		object GetService(string serviceId);
		void DisplayHelpTopic(string url);
	}

	public interface IIdeProject {
		string Name { get; }
		string Path { get; }
		DotNetLanguage Language { get; }
		string DefaultNamespace { get; }
		string AssemblyName { get; }
		bool IsWebProject { get; }
		IIdeProjectItemCollection Items { get; }
		void AddReference(string assemblyName);
		string[] GetReferencedAssembliesPaths();
		IIdeProjectItem GetWebAppCodeFolder();
		object GetService(Type serviceType);
	}

	public interface IIdeProjectItem {
		string Name { get; }
		string Path { get; }
		DotNetLanguage Language { get; }
		BuildAction BuildAction { get; set; }
		bool IsCodeFile { get; }
		string CustomTool { get; set; }
		string CustomToolNamespace { get; set; }
		IIdeProject Project { get; }
		IIdeProjectItemCollection SubItems { get; }
		void SaveIfDirty(string fileName);
		void RemoveFromProject();
		void RunCustomTool();
		object GetService(Type serviceType);
		bool Equals(IIdeProjectItem other);
	}

	/// <summary>Items numbered from 0.</summary>
	public interface IIdeProjectItemCollection : IEnumerable {
		IIdeProjectItem this[int index] { get; }
		int Count { get; }
		IIdeProjectItem AddFromFile(string fileName);
	}

	public enum DotNetLanguage {
		Unknown,
		CSharp,
		VB,
		MC,
		Delphi
	}

	/// <summary>The values of a project item's BuildAction property.</summary>
	public enum BuildAction {
		None = 0,
		Compile = 1,
		Content = 2,
		EmbeddedResource = 3
	}

	public enum EnvironmentLevel {
		Unknown,
		Vsnet7
	}

	/// <summary>The IDE the designers run in: Visual Studio (.NET 7 and later) unless set otherwise.</summary>
	public static class EnvironmentConfig {
		public static EnvironmentLevel EnvironmentLevel { get; set; } = EnvironmentLevel.Vsnet7;
	}
}

namespace Devart.Common.Design.VsInterfaces {

	/// <summary>The code folders of a web site project's automation object.</summary>
	public interface IVsWebSite {
		ICodeFolders CodeFolders { get; }
	}

	/// <summary>Numbered from 1.</summary>
	public interface ICodeFolders {
		int Count { get; }
		ICodeFolder Item(int index);
		EnvDTE.ProjectItem Add(string path);
	}

	public interface ICodeFolder {
		EnvDTE.ProjectItem ProjectItem { get; }
	}
}

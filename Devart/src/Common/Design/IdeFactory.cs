/*
 * Builds IDE, project and project-item wrappers from designer services. Every public method
 * switches on EnvironmentConfig.EnvironmentLevel. Only Vsnet7 is handled, and any other level
 * throws NotSupportedException. A FileNotFoundException raised inside the try becomes a null
 * result instead. Private helpers do the Visual Studio work and return null when the needed
 * service or project is missing.
 */
using System;
using Devart.Common.Design;

namespace Devart.Common.Design {

	public sealed class IdeFactory {

		// methods

		public static IIde CreateIde(IServiceProvider serviceProvider) {
			try {
				switch (EnvironmentConfig.EnvironmentLevel) {
					case EnvironmentLevel.Vsnet7 :
						return CreateVsIde(serviceProvider);
					default:
						throw new NotSupportedException("Unknown IDE.");
				}
			}
			catch (System.IO.FileNotFoundException) {
				return null;
			}
		}

		/// <summary>
		/// The designer-host overload reaches the project through the host's ProjectItem service,
		/// while the service-provider overload below uses the active solution projects instead.
		/// </summary>
		public static IIdeProject CreateProject(System.ComponentModel.Design.IDesignerHost designerHost) {
			try {
				switch (EnvironmentConfig.EnvironmentLevel) {
					case EnvironmentLevel.Vsnet7 :
						return CreateVsProject(designerHost);
					default:
						throw new NotSupportedException("Unknown IDE.");
				}
			}
			catch (System.IO.FileNotFoundException) {
				return null;
			}
		}

		public static IIdeProject CreateProject(IServiceProvider serviceProvider) {
			try {
				switch (EnvironmentConfig.EnvironmentLevel) {
					case EnvironmentLevel.Vsnet7 :
						return CreateVsProject(serviceProvider);
					default:
						throw new NotSupportedException("Unknown IDE.");
				}
			}
			catch (System.IO.FileNotFoundException) {
				return null;
			}
		}

		public static IIdeProjectItem CreateProjectItem(System.ComponentModel.Design.IDesignerHost designerHost) {
			try {
				switch (EnvironmentConfig.EnvironmentLevel) {
					case EnvironmentLevel.Vsnet7 :
						return CreateVsProjectItem(designerHost);
					default:
						throw new NotSupportedException("Unknown IDE.");
				}
			}
			catch (System.IO.FileNotFoundException) {
				return null;
			}
		}

		private static VsIde CreateVsIde(IServiceProvider serviceProvider) {
			// A null DTE service makes VsIde.Create return null rather than throw.
			return VsIde.Create((EnvDTE.DTE)serviceProvider.GetService(typeof(EnvDTE.DTE)));
		}

		private static VsIdeProject CreateVsProject(System.ComponentModel.Design.IDesignerHost designerHost) {
			return VsIdeProject.Create(designerHost);
		}

		/// <summary>
		/// Takes the first of the active solution projects, and returns null when there is no DTE
		/// service or no active project.
		/// </summary>
		private static VsIdeProject CreateVsProject(IServiceProvider serviceProvider) {
			EnvDTE._DTE dte = (EnvDTE._DTE)serviceProvider.GetService(typeof(EnvDTE._DTE));
			if (dte != null) {
				object[] activeSolutionProjects = (object[])dte.ActiveSolutionProjects;
				if (activeSolutionProjects != null && activeSolutionProjects.Length > 0)
					return new VsIdeProject((EnvDTE.Project)activeSolutionProjects[0]);
			}
			return null;
		}

		private static VsIdeProjectItem CreateVsProjectItem(System.ComponentModel.Design.IDesignerHost designerHost) {
			return VsIdeProjectItem.Create(designerHost);
		}

	}
}

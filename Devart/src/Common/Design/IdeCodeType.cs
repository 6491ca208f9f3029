/*
 * Describes a code type by its name, an optional namespace and its owning project item, and holds
 * a mutable ArrayList of its properties that callers fill directly.
 */
using System.Collections;

namespace Devart.Common.Design {

	public class IdeCodeType {

		private IIdeProjectItem projectItem;
		private readonly string name;
		private readonly string namespaceName;
		private readonly ArrayList properties = new ArrayList();

		#region Constructors, Destructors

		public IdeCodeType(IIdeProjectItem projectItem, string name, string namespaceName) {
			this.projectItem = projectItem;
			this.name = name;
			this.namespaceName = namespaceName;
		}

		// constructors
		#endregion

		#region Methods

		// methods
		#endregion

		#region Properties

		public IIdeProjectItem ProjectItem {
			get { return projectItem; }
			set { projectItem = value; }
		}

		public string Name {
			get { return name; }
		}

		/// <summary>
		/// With namespace "A.B" and name "C" this gives "A.B.C"; a null namespace gives just "C".
		/// </summary>
		public string FullName {
			get { return namespaceName != null ? namespaceName + '.' + name : name; }
		}

		public ArrayList Properties {
			get { return properties; }
        }

		// properties
		#endregion

	}
}

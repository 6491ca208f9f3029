/*
 * An immutable record of a property: the type that declares it, its name and its type name, all
 * fixed at construction and exposed read-only.
 */
namespace Devart.Common.Design {

	public class IdeCodeProperty {

		private readonly IdeCodeType ideCodeType;
		private readonly string name;
		private readonly string type;

		#region Constructors, Destructors

		public IdeCodeProperty(IdeCodeType ideCodeType, string name, string type) {
			this.ideCodeType = ideCodeType;
			this.name = name;
			this.type = type;
		}

		// constructors
		#endregion

		#region Methods

		// methods
		#endregion

		#region Properties

		public IdeCodeType IdeCodeType {
			get { return ideCodeType; }
		}

		public string Name {
			get { return name; }
		}

		public string Type {
			get { return type; }
		}

		// properties
		#endregion

	}
}

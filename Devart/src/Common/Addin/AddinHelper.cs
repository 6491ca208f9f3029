namespace Devart.Common.Addin {

	/// <summary>Holds the provider's add-in object, null while the add-in is not loaded.</summary>
	public class AddinHelper {

		public object addinObj;
	}
}

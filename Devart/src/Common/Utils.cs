using System;
using System.Globalization;

namespace Devart.Common {

	public static class Utils {

		public static bool IsEmpty(string value) {
			return value == null || value.Length == 0;
		}

		/// <summary>
		/// Equal names regardless of case, compared the same way whatever the current culture.
		/// </summary>
		public static bool CompareInvariant(string a, string b) {
			return String.Compare(a, b, true, CultureInfo.InvariantCulture) == 0;
		}

		/// <summary>
		/// Keeps the first parts of a dotted version: ("7.12.1328", 2) gives "7.12".
		/// </summary>
		public static string TruncateVersion(string version, int parts) {
			string[] items = version.Split('.');
			return String.Join(".", items, 0, Math.Min(parts, items.Length));
		}
	}
}

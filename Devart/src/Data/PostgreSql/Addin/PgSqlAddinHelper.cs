/*
 * Scans the DTE's add-ins for one whose ProgID matches AddinProgID, ignoring case, and keeps its
 * Object. If several match, the last one wins; without a DTE or add-ins, addinObj stays null.
 */
using EnvDTE;
using Devart.Common.Addin;

namespace Devart.Data.PostgreSql.Addin {

	/// <summary>Finds the PostgreSQL add-in among the DTE's add-ins.</summary>
	public class PgSqlAddinHelper : AddinHelper {

		public const string AddinProgID = "Devart.Data.PostgreSql.Addin";

		public PgSqlAddinHelper(DTE dte) {
			if (dte == null || dte.AddIns == null)
				return;
			foreach (EnvDTE.AddIn addIn in dte.AddIns)
				if (Devart.Common.Utils.CompareInvariant(addIn.ProgID, AddinProgID))
					addinObj = addIn.Object;
		}
	}
}

/*
 * Gives each DDEX base class a provider-specific subclass with no added members. The four classes
 * whose base needs a DataConnection pass their constructor's connection straight on.
 */
using Microsoft.VisualStudio.Data;

namespace Devart.Data.PostgreSql.Vs.DDEX
{
  /// <summary>
  /// The factory creates this class and PgSqlConnectionProperties when the host asks for their base
  /// types.
  /// </summary>
  internal class PgSqlConnectionUIControl : DataConnectionUIControl
  {
  }

  internal class PgSqlConnectionProperties : DataConnectionProperties
  {
  }

  internal class PgSqlDataViewSupport : DataViewSupport
  {
  }

  internal class PgSqlDataObjectSupport : DataObjectSupport
  {
  }

  internal class PgSqlDataObjectIdentifierResolver : DataObjectIdentifierResolver
  {
    public PgSqlDataObjectIdentifierResolver(DataConnection connection) : base(connection) { }
  }

  internal class PgSqlDataSourceInformation : DataSourceInformation
  {
    public PgSqlDataSourceInformation(DataConnection connection) : base(connection) { }
  }

  internal class PgSqlDataObjectIdentifierConverter : DataObjectIdentifierConverter
  {
    public PgSqlDataObjectIdentifierConverter(DataConnection connection) : base(connection) { }
  }

  internal class PgSqlDataObjectItemComparer : DataObjectItemComparer
  {
    public PgSqlDataObjectItemComparer(DataConnection connection) : base(connection) { }
  }
}

using System;
using Microsoft.VisualStudio.Data;

namespace Devart.Data.PostgreSql.Vs.DDEX
{
  /// <summary>Creates the provider's DDEX objects that the host asks for by their base type.</summary>
  internal class PgSqlProviderObjectFactory : DataProviderObjectFactory
  {
    public override object CreateObject(Type objType)
    {
      if (objType == typeof(DataConnectionSupport))
        return new PgSqlConnectionSupport();
      if (objType == typeof(DataConnectionUIControl))
        return new PgSqlConnectionUIControl();
      if (objType == typeof(DataConnectionProperties))
        return new PgSqlConnectionProperties();
      return null;
    }
  }
}

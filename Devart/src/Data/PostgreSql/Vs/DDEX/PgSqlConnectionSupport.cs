/*
 * Supplies the PostgreSQL-specific services that a Visual Studio data connection asks for, on top
 * of a shared provider connection-support base. The connect form gets a PostgreSQL UI control and
 * a properties object. GetServiceImpl maps each requested service type to a PostgreSQL
 * implementation and falls back to the base for any other type. All of these except the data
 * source information are built on first request and then cached in fields, and the site, cast to
 * DataConnection, goes to those that take it.
 */
using Microsoft.VisualStudio.Data.AdoDotNet;
using System;
using Microsoft.VisualStudio.Data;
using Microsoft.VisualStudio;
using Devart.Common.Vs.DDEX;
using Devart.Common.Vs;
using System.Data.Common;

namespace Devart.Data.PostgreSql.Vs.DDEX
{
  // Connection support
  internal class PgSqlConnectionSupport: ProviderConnectionSupport
  {
    public PgSqlConnectionSupport()
      : base("Devart.Data.PostgreSql")
    {
    }

    protected override void InitializeConnectForm(ConnectForm form)
    {
      form.Initialize(this, new PgSqlConnectionUIControl(), new PgSqlConnectionProperties());
    }

    protected override object GetServiceImpl(Type serviceType)
    {
      if (serviceType == typeof(DataViewSupport))
      {
        if (_view == null)
          _view = new PgSqlDataViewSupport();
        return _view;
      }
      else if (serviceType == typeof(DataObjectSupport))
      {
        if (_objectSupport == null)
          _objectSupport = new PgSqlDataObjectSupport();
        return _objectSupport;
      }
      else if (serviceType == typeof(DataObjectIdentifierResolver))
      {
        if (_resolver == null)
          _resolver = new PgSqlDataObjectIdentifierResolver(Site as DataConnection);
        return _resolver;
      }
      else if (serviceType == typeof(DataSourceInformation))
      {
        // A new object is built on every request, unlike the cached services around it.
        return new PgSqlDataSourceInformation(Site as DataConnection);
      }
      else if (serviceType == typeof(DataObjectIdentifierConverter))
      {
        if (_converter == null)
          _converter = new PgSqlDataObjectIdentifierConverter(Site as DataConnection);
        return _converter;
      }
      else if (serviceType == typeof(DataObjectItemComparer))
      {
        if (_comparer == null)
          _comparer = new PgSqlDataObjectItemComparer(Site as DataConnection);
        return _comparer;
      }

      // Unrecognised types, and any type the base also handles, go to the base.
      return base.GetServiceImpl(serviceType);
    }

    protected override DataSourceInformation CreateDataSourceInformation()
    {
      return new PgSqlDataSourceInformation(Site as DataConnection);
    }

    /// <summary>
    /// Builds a fresh converter on each call and does not reuse the _converter cached in
    /// GetServiceImpl.
    /// </summary>
    protected override DataObjectIdentifierConverter CreateObjectIdentifierConverter()
    {
      return new PgSqlDataObjectIdentifierConverter(Site as DataConnection);
    }
  }
}

// Stand-in for Visual Studio's DDEX framework (Microsoft.VisualStudio.Data), which the host
// provides and no registry serves: the base types that a data provider builds on, with only the
// members that the provider's code and the host's side of its jobs use.
using System;
using System.Windows.Forms;

namespace Microsoft.VisualStudio.Data
{
  /// <summary>The host's open data connection, on which connection support objects are sited.</summary>
  public class DataConnection
  {
  }

  /// <summary>The host creates a provider's DDEX objects through this service.</summary>
  public abstract class DataProviderObjectFactory
  {
    public abstract object CreateObject(Type objType);
  }

  /// <summary>A connection's services: the host asks for them by type through GetService.</summary>
  public abstract class DataConnectionSupport
  {
    public object Site { get; set; }

    public object GetService(Type serviceType)
    {
      return GetServiceImpl(serviceType);
    }

    /// <summary>Answers the connection support object itself; any other type is not served.</summary>
    protected virtual object GetServiceImpl(Type serviceType)
    {
      return serviceType.IsInstanceOfType(this) ? this : null;
    }
  }

  public class DataConnectionProperties
  {
  }

  /// <summary>The page of a connection dialog on which the user edits the connection properties.</summary>
  public class DataConnectionUIControl : UserControl
  {
    public DataConnectionProperties ConnectionProperties { get; private set; }

    public virtual void Initialize(DataConnectionProperties connectionProperties)
    {
      ConnectionProperties = connectionProperties;
    }
  }

  /// <summary>The dialog that the host shows to ask for a connection.</summary>
  public class DataConnectionPromptDialog : Form
  {
  }

  public class DataViewSupport
  {
  }

  public class DataObjectSupport
  {
  }

  /// <summary>Base of the services that work on one connection.</summary>
  public abstract class DataConnectionService
  {
    protected DataConnectionService(DataConnection connection)
    {
      Connection = connection;
    }

    public DataConnection Connection { get; private set; }
  }

  public class DataObjectIdentifierResolver : DataConnectionService
  {
    public DataObjectIdentifierResolver(DataConnection connection) : base(connection) { }
  }

  public class DataSourceInformation : DataConnectionService
  {
    public DataSourceInformation(DataConnection connection) : base(connection) { }
  }

  public class DataObjectIdentifierConverter : DataConnectionService
  {
    public DataObjectIdentifierConverter(DataConnection connection) : base(connection) { }
  }

  public class DataObjectItemComparer : DataConnectionService
  {
    public DataObjectItemComparer(DataConnection connection) : base(connection) { }
  }
}

namespace Microsoft.VisualStudio.Data.AdoDotNet
{
  /// <summary>Connection support for an ADO.NET provider, named by its invariant name.</summary>
  public class AdoDotNetConnectionSupport : DataConnectionSupport
  {
    public AdoDotNetConnectionSupport(string providerInvariantName)
    {
      ProviderInvariantName = providerInvariantName;
    }

    public string ProviderInvariantName { get; private set; }

    /// <summary>Source information and the identifier converter come from the hooks below.</summary>
    protected override object GetServiceImpl(Type serviceType)
    {
      if (serviceType == typeof(DataSourceInformation))
        return CreateDataSourceInformation();
      if (serviceType == typeof(DataObjectIdentifierConverter))
        return CreateObjectIdentifierConverter();
      return base.GetServiceImpl(serviceType);
    }

    protected virtual DataSourceInformation CreateDataSourceInformation()
    {
      return new DataSourceInformation(Site as DataConnection);
    }

    protected virtual DataObjectIdentifierConverter CreateObjectIdentifierConverter()
    {
      return new DataObjectIdentifierConverter(Site as DataConnection);
    }
  }
}

using System;
using Microsoft.VisualStudio.Data;
using Microsoft.VisualStudio.Data.AdoDotNet;

namespace Devart.Common.Vs.DDEX
{
  /// <summary>
  /// Connection support of a provider, named by its ADO.NET invariant name. It keeps the services
  /// that a provider caches, and makes the connection prompt.
  /// </summary>
  public abstract class ProviderConnectionSupport : AdoDotNetConnectionSupport
  {
    protected DataViewSupport _view;
    protected DataObjectSupport _objectSupport;
    protected DataObjectIdentifierResolver _resolver;
    protected DataObjectIdentifierConverter _converter;
    protected DataObjectItemComparer _comparer;

    protected ProviderConnectionSupport(string providerInvariantName)
      : base(providerInvariantName)
    {
    }

    /// <summary>Puts the provider's connection control and properties on the prompt.</summary>
    protected abstract void InitializeConnectForm(ConnectForm form);

    protected override object GetServiceImpl(Type serviceType)
    {
      if (serviceType == typeof(DataConnectionPromptDialog))
      {
        ConnectForm form = new ConnectForm();
        InitializeConnectForm(form);
        return form;
      }
      return base.GetServiceImpl(serviceType);
    }
  }
}

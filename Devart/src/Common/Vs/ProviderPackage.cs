using System;
using EnvDTE;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Devart.Common.Addin;

namespace Devart.Common.Vs
{
  /// <summary>
  /// Base of a provider's Visual Studio package: the provider names the product, and the package
  /// hands the About box details to Visual Studio through IVsInstalledProduct.
  /// </summary>
  public abstract class ProviderPackage : Package, IVsInstalledProduct
  {
    protected DTE _DTE;
    protected AddinHelper _AddinHelper;

    protected abstract AddinHelper AddinHelper { get; }
    protected abstract string ProviderName { get; }
    protected abstract string ProviderDetails { get; }
    protected abstract string ProviderID { get; }
    protected abstract Guid GuidVsPackageCmdSet { get; }
    protected abstract string ProductShortName { get; }
    protected abstract string ShortVersion { get; }
    protected abstract string EditionName { get; }

    // The package has no bitmap resources of its own.
    int IVsInstalledProduct.IdBmpSplash(out uint pIdBmp)
    {
      pIdBmp = 0;
      return VSConstants.S_OK;
    }

    int IVsInstalledProduct.IdIcoLogoForAboutbox(out uint pIdIco)
    {
      pIdIco = 0;
      return VSConstants.S_OK;
    }

    int IVsInstalledProduct.OfficialName(out string pbstrName)
    {
      pbstrName = ProviderName;
      return VSConstants.S_OK;
    }

    int IVsInstalledProduct.ProductDetails(out string pbstrProductDetails)
    {
      pbstrProductDetails = ProviderDetails;
      return VSConstants.S_OK;
    }

    int IVsInstalledProduct.ProductID(out string pbstrPID)
    {
      pbstrPID = ProviderID;
      return VSConstants.S_OK;
    }
  }
}

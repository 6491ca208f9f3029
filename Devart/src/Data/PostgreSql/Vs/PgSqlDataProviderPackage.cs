using System;
using System.ComponentModel.Design;
using System.Data.Common;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Devart.Common.Vs;
using EnvDTE;
using Devart.Data.PostgreSql.Vs.DDEX;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.Win32;
using OleInterop = Microsoft.VisualStudio.OLE.Interop;
using Devart.Data.PostgreSql.Addin;
using Devart.Common.Addin;

namespace Devart.Data.PostgreSql.Vs
{
  // Package support
  [ProvideLoadKey("Standard", "3.20", "dotConnect for PostgreSQL", "Devart Software Development", 1006)]
  [ProvideMenuResource(1000, 1)]
  [Guid("1247EEE5-87CB-42f7-B5F0-B397168892AB")]
  [DefaultRegistryRoot(@"Microsoft\VisualStudio\9.0")]
  [ProvideService(typeof(PgSqlProviderObjectFactory), ServiceName = "dotConnect for PostgreSQL Provider Object Factory")]
  [PackageRegistration(UseManagedResourcesOnly = true)]
  [ComVisible(true)]
  internal class PgSqlDataProviderPackage: ProviderPackage
  {
    /// <summary>
    /// PgSqlDataProviderPackage explicit constructor.
    /// </summary>
    /// <remarks>
    /// Inside this method you can place any initialization code that does not require 
    /// any Visual Studio service because at this point the package object is created but 
    /// not sited yet inside Visual Studio environment. The place to do all the other 
    /// initialization is the Initialize method.
    /// </remarks>
    public PgSqlDataProviderPackage()
    {
      //
      // Put all constructor code that doesn't require access to any Visual Studio 
      // service here.
      //
      // When constructor is completed this instance becomes sited inside environment 
      // and services become available.
      //
    }

    /// <summary>
    /// Initialization of the package logic; this method is called right after the 
    /// package is sited, so this is the place where you can put all the initialization code 
    /// that requires available services.
    /// </summary>
    protected override void Initialize()
    {
      // registering the factory service
      // it's important to note that any requests foeservices should be made on per-demand basis to let the 
      // GetService method successfully execute
      (this as IServiceContainer).AddService(typeof(PgSqlProviderObjectFactory), this._OnCreateService, true);
      // DTE is fetched only after the factory service is registered, so a DTE lookup that loads
      // other packages can already find the factory.
      _DTE = GetService(typeof(DTE)) as DTE;
      _AddinHelper = new PgSqlAddinHelper(_DTE);
      // Add custom initialization procedures below
      base.Initialize();
    }

    /// <summary>
    /// Service creator callback for the container; it only builds the provider object factory and
    /// answers null for any other type, which tells the container the service is not available
    /// here.
    /// </summary>
    private object _OnCreateService(IServiceContainer container, Type serviceType)
    {
      if (serviceType == typeof(PgSqlProviderObjectFactory))
      {
        return new PgSqlProviderObjectFactory();
      }
      return null;
    }

    /// <summary>
    /// Rebuilds the helper with a freshly fetched DTE whenever its add-in object is still null, so
    /// a helper created before the add-in existed is replaced on a later read instead of staying
    /// empty.
    /// </summary>
    protected override AddinHelper AddinHelper
    {
      get
      {
        // Assumes Initialize has already run; before that _AddinHelper is null and this
        // dereference throws.
        if (_AddinHelper.addinObj == null)
        {
          _DTE = GetService(typeof(DTE)) as DTE;
          _AddinHelper = new PgSqlAddinHelper(_DTE);
        }
        return _AddinHelper;
      }
    }

    protected override string ProviderName
    {
      get
      {//for About Box
        return "Devart dotConnect for PostgreSQL";
      }
    }

    protected override string ProviderDetails
    {
      get
      {//for About Box
        return "Devart dotConnect for PostgreSQL\r\nCopyright 2002 - 2019 Devart. All rights reserved.\r\nWeb: www.dbprovider.example/dotconnect/postgresql\r\nSupport: support@dbprovider.example";
      }
    }

    /// <summary>
    /// Must stay in step with the version string used by ShortVersion below.
    /// </summary>
    protected override string ProviderID
    {
      get
      {
        // from Version string
        return "7.12.1328.0";
      }
    }

    protected override Guid GuidVsPackageCmdSet
    {
      get
      {
        return GuidList.guidVsPackageCmdSet;
      }
    }

    protected override string ProductShortName
    {
      get
      {
        return "dotConnect for PostgreSQL";
      }
    }

    /// <summary>
    /// TruncateVersion keeps the first two parts of the version, so this is the short form of the
    /// same version ProviderID reports.
    /// </summary>
    protected override string ShortVersion
    {
      get
      {
        // from Version string
        return Devart.Common.Utils.TruncateVersion("7.12.1328", 2);
      }
    }

    protected override string EditionName
    {
      get
      {
        return "Standard";
      }
    }
  }
}

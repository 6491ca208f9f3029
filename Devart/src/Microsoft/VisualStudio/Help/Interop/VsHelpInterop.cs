/*
 * Declares COM interop signatures for the Visual Studio help system. These are a help-events
 * interface with two events and their delegate types, a dual help-owner interface, and a
 * dispatch-only interface for topic-show callbacks. Strings are marshalled as BSTRs and object
 * arguments as IDispatch pointers.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Microsoft.VisualStudio.Help.Interop
{
  /// <summary>
  /// Binds this .NET event interface to the COM source interface and the provider class that
  /// manages its connection-point subscriptions.
  /// </summary>
  [ComEventInterface(typeof(IVsHelpEvents), typeof(IVsHelpEvents_EventProvider))]
  [ComVisible(false)]
  public interface IVsHelpEvents_Event
  {
    event IVsHelpEvents_OnCollectionChangedEventHandler OnCollectionChanged;
    event IVsHelpEvents_OnFilterChangedEventHandler OnFilterChanged;
  }

  [ComVisible(false)]
  public delegate void IVsHelpEvents_OnCollectionChangedEventHandler(
    [In] [MarshalAs(UnmanagedType.BStr)] string bstrNewCollection,
    [In] [MarshalAs(UnmanagedType.BStr)] string bstrNewFilter);

  [ComVisible(false)]
  public delegate void IVsHelpEvents_OnFilterChangedEventHandler(
    [In] [MarshalAs(UnmanagedType.BStr)] string bstrNewFilter);

  [ComImport]
  [Guid("B9B0983A-364C-4866-873F-D5ED190138FB")]
  [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
  public interface IVsHelpOwner
  {
    /// <summary>
    /// InternalCall on a ComImport interface means the runtime routes the call to the COM object,
    /// so there is no managed body.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1)]
    void BringHelpToTop([In] int hwndHelpApp);

    [DispId(10)]
    object AutomationObject
    {
      [MethodImpl(MethodImplOptions.InternalCall)]
      [DispId(10)]
      [return: MarshalAs(UnmanagedType.IDispatch)]
      get;
    }
  }

  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FDispatchable)]
  [Guid("D1AAC64A-6A25-4274-B2C6-BC3B840B6E54")]
  public interface IVsHelpTopicShowEvents
  {
    /// <summary>
    /// The pWB argument is an IDispatch pointer, so it must be late-bound or cast by the handler.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnBeforeTopicShow(
      [In] [MarshalAs(UnmanagedType.BStr)] string bstrURL,
      [In] [MarshalAs(UnmanagedType.IDispatch)] object pWB);

    [MethodImpl(MethodImplOptions.InternalCall)]
    void OnTopicShowComplete(
      [In] [MarshalAs(UnmanagedType.BStr)] string bstrURL,
      [In] [MarshalAs(UnmanagedType.IDispatch)] object pWB);
  }
}

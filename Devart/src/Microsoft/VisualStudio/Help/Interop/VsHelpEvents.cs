/*
 * Lets managed code subscribe to the help object's COM events through the IVsHelpEvents_Event
 * events. The first handler added to either event looks up the connection point for IVsHelpEvents
 * on the source, advises a fresh Sink and keeps its cookie. Later handlers are only combined onto
 * the Sink's delegates, and the Sink forwards each dispatch call to the matching delegate. Dispose
 * unadvises at once, even while handlers are still attached, and those handlers are lost; a later
 * add advises a new Sink.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace Microsoft.VisualStudio.Help.Interop
{
  /// <summary>
  /// Source interface of the help events; a sink of it is advised on the help object's connection
  /// point.
  /// </summary>
  [ComImport]
  [Guid("507E4490-5A8C-11D3-B897-00C04F79F802")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  public interface IVsHelpEvents
  {
    /// <summary>
    /// The help object raises its events by these dispatch IDs, so the numbers must stay as
    /// declared.
    /// </summary>
    [DispId(1)]
    void OnFilterChanged([In] [MarshalAs(UnmanagedType.BStr)] string bstrNewFilter);

    [DispId(2)]
    void OnCollectionChanged([In] [MarshalAs(UnmanagedType.BStr)] string bstrNewCollection, [In] [MarshalAs(UnmanagedType.BStr)] string bstrNewFilter);
  }

  /// <summary>
  /// Turns subscriptions to IVsHelpEvents_Event into one sink advised on the source's connection
  /// point, unadvised when the last handler goes.
  /// </summary>
  internal sealed class IVsHelpEvents_EventProvider : IVsHelpEvents_Event, IDisposable
  {
    private readonly IConnectionPointContainer container;
    private IConnectionPoint connectionPoint;
    private Sink sink;

    public IVsHelpEvents_EventProvider(object source)
    {
      // The cast throws InvalidCastException if the source is not a connection point container.
      container = (IConnectionPointContainer)source;
    }

    public event IVsHelpEvents_OnCollectionChangedEventHandler OnCollectionChanged
    {
      add { lock (this) { Advise(); sink.CollectionChanged += value; } }
      // A remove before any add, or after Dispose, does nothing, because the sink is null.
      remove { lock (this) { if (sink != null) { sink.CollectionChanged -= value; UnadviseIfUnused(); } } }
    }

    public event IVsHelpEvents_OnFilterChangedEventHandler OnFilterChanged
    {
      add { lock (this) { Advise(); sink.FilterChanged += value; } }
      remove { lock (this) { if (sink != null) { sink.FilterChanged -= value; UnadviseIfUnused(); } } }
    }

    private void Advise()
    {
      if (sink != null)
        return;
      Guid iid = typeof(IVsHelpEvents).GUID;
      container.FindConnectionPoint(ref iid, out connectionPoint);
      sink = new Sink();
      // The cookie is written straight into the sink, which is where Dispose later reads it to
      // unadvise.
      connectionPoint.Advise(sink, out sink.Cookie);
    }

    private void UnadviseIfUnused()
    {
      if (sink.CollectionChanged == null && sink.FilterChanged == null)
        Dispose();
    }

    public void Dispose()
    {
      if (sink == null)
        return;
      connectionPoint.Unadvise(sink.Cookie);
      sink = null;
      connectionPoint = null;
    }

    [ClassInterface(ClassInterfaceType.None)]
    private sealed class Sink : IVsHelpEvents
    {
      public int Cookie;
      public IVsHelpEvents_OnCollectionChangedEventHandler CollectionChanged;
      public IVsHelpEvents_OnFilterChangedEventHandler FilterChanged;

      public void OnFilterChanged(string bstrNewFilter)
      {
        if (FilterChanged != null)
          FilterChanged(bstrNewFilter);
      }

      public void OnCollectionChanged(string bstrNewCollection, string bstrNewFilter)
      {
        if (CollectionChanged != null)
          CollectionChanged(bstrNewCollection, bstrNewFilter);
      }
    }
  }
}

/*
 * Connects .NET code to a COM automation server. Each sink helper implements a COM event interface
 * and stores the cookie for its connection. The onSaved helper also forwards each call to a stored
 * delegate. An event provider wraps the object passed to its constructor as an
 * IConnectionPointContainer and finds the event's connection point lazily. It then advises one
 * helper per added handler and unadvises by cookie on removal or dispose. ApplicationClass is a
 * COM-imported class whose extern methods the runtime forwards to the COM object.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace TextPipeEngine
{
  [ClassInterface(ClassInterfaceType.None)]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  public sealed class IFilterWindowEvents_SinkHelper : IFilterWindowEvents
  {
    /// <summary>
    /// Delegate that onSaved invokes; while it is null, incoming events are dropped.
    /// </summary>
    public IFilterWindowEvents_onSavedEventHandler m_onSavedDelegate;
    /// <summary>
    /// Cookie returned by Advise; Unadvise needs it to disconnect this particular sink.
    /// </summary>
    public int m_dwCookie;

    /// <summary>
    /// Called by the COM source through the connection point; the delegate is copied to a local so
    /// a concurrent reset to null cannot happen between the check and the call.
    /// </summary>
    public void onSaved(string message)
    {
      IFilterWindowEvents_onSavedEventHandler onSavedDelegate = this.m_onSavedDelegate;
      if (onSavedDelegate == null)
        return;
      onSavedDelegate(message);
    }

    internal IFilterWindowEvents_SinkHelper()
    {
      this.m_dwCookie = 0;
      this.m_onSavedDelegate = null;
    }
  }

  internal sealed class IFilterWindowEvents_EventProvider : IFilterWindowEvents_Event, IDisposable
  {
    private IConnectionPointContainer m_ConnectionPointContainer;
    private ArrayList m_aEventSinkHelpers;
    private IConnectionPoint m_ConnectionPoint;

    /// <summary>
    /// Runs from add_onSaved whenever no connection point is held, so it runs again after the last
    /// handler is removed.
    /// </summary>
    private void Init()
    {
      IConnectionPoint ppCP = null;
      Guid riid = new Guid(new byte[16]
      {
        60,
        3,
        97,
        162,
        248,
        165,
        230,
        65,
        144,
        92,
        38,
        26,
        169,
        221,
        49,
        108
      });
      // With the ComTypes signature a failing result surfaces as an exception, so both fields stay
      // unset and the next add retries the lookup.
      this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
      this.m_ConnectionPoint = ppCP;
      this.m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// Every call advises a new helper, so adding the same handler twice makes two connections and
    /// two invocations per event.
    /// </summary>
    public void add_onSaved(IFilterWindowEvents_onSavedEventHandler handler)
    {
      lock (this)
      {
        if (this.m_ConnectionPoint == null)
          this.Init();
        IFilterWindowEvents_SinkHelper helper = new IFilterWindowEvents_SinkHelper();
        int pdwCookie = 0;
        // The sink is connected before its delegate is set; an event arriving in that gap reaches
        // onSaved with a null delegate and is ignored.
        this.m_ConnectionPoint.Advise(helper, out pdwCookie);
        helper.m_dwCookie = pdwCookie;
        helper.m_onSavedDelegate = handler;
        this.m_aEventSinkHelpers.Add(helper);
      }
    }

    /// <summary>
    /// Removes only the first helper whose delegate equals the handler; an unknown handler, or one
    /// never added, leaves everything unchanged.
    /// </summary>
    public void remove_onSaved(IFilterWindowEvents_onSavedEventHandler handler)
    {
      lock (this)
      {
        if (this.m_aEventSinkHelpers == null)
          return;
        int count = this.m_aEventSinkHelpers.Count;
        for (int index = 0; index < count; ++index)
        {
          IFilterWindowEvents_SinkHelper eventSinkHelper = (IFilterWindowEvents_SinkHelper) this.m_aEventSinkHelpers[index];
          if (eventSinkHelper.m_onSavedDelegate != null && eventSinkHelper.m_onSavedDelegate.Equals(handler))
          {
            this.m_aEventSinkHelpers.RemoveAt(index);
            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            // count was taken before RemoveAt. With one handler, count is 1, so the list is now
            // empty, the connection point is released and both fields are cleared. With two
            // handlers, count is 2 and the connection stays.
            if (count <= 1)
            {
              Marshal.ReleaseComObject(this.m_ConnectionPoint);
              this.m_ConnectionPoint = null;
              this.m_aEventSinkHelpers = null;
              break;
            }
            break;
          }
        }
      }
    }

    /// <summary>
    /// Routes += and -= on the interface event to add_onSaved and remove_onSaved.
    /// </summary>
    event IFilterWindowEvents_onSavedEventHandler IFilterWindowEvents_Event.onSaved
    {
      add { this.add_onSaved(value); }
      remove { this.remove_onSaved(value); }
    }

    /// <summary>
    /// Throws InvalidCastException if the object lacks IConnectionPointContainer; no connection is
    /// made until the first handler is added.
    /// </summary>
    public IFilterWindowEvents_EventProvider(object pContainer)
    {
      this.m_ConnectionPointContainer = (IConnectionPointContainer) pContainer;
    }

    /// <summary>
    /// Unadvises every sink still connected and releases the connection point.
    /// </summary>
    public void Dispose()
    {
      lock (this)
      {
        // The helper list is non-null whenever the connection point is, because Init and the
        // release paths set or clear both together.
        if (this.m_ConnectionPoint != null)
        {
          foreach (IFilterWindowEvents_SinkHelper eventSinkHelper in this.m_aEventSinkHelpers)
            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
          Marshal.ReleaseComObject(this.m_ConnectionPoint);
          this.m_ConnectionPoint = null;
          this.m_aEventSinkHelpers = null;
        }
      }
      GC.SuppressFinalize(this);
    }
  }

  /// <summary>
  /// Event sink for the script interface events; it only carries its connection cookie.
  /// </summary>
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  [ClassInterface(ClassInterfaceType.None)]
  public sealed class ITPscriptInterfaceEvents_SinkHelper : ITPscriptInterfaceEvents
  {
    public int m_dwCookie;

    internal ITPscriptInterfaceEvents_SinkHelper()
    {
      this.m_dwCookie = 0;
    }
  }

  /// <summary>
  /// Uses the same lookup pattern as the filter window provider: the container comes in through the
  /// constructor, and Init resolves the connection point and starts an empty helper list.
  /// </summary>
  internal sealed class ITPscriptInterfaceEvents_EventProvider : ITPscriptInterfaceEvents_Event, IDisposable
  {
    private IConnectionPointContainer m_ConnectionPointContainer;
    private ArrayList m_aEventSinkHelpers;
    private IConnectionPoint m_ConnectionPoint;

    private void Init()
    {
      IConnectionPoint ppCP = null;
      Guid riid = new Guid(new byte[16]
      {
        123,
        208,
        151,
        105,
        165,
        94,
        213,
        69,
        177,
        243,
        73,
        132,
        174,
        248,
        119,
        234
      });
      this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
      this.m_ConnectionPoint = ppCP;
      this.m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// The cast fails with InvalidCastException for objects that are not connection point
    /// containers.
    /// </summary>
    public ITPscriptInterfaceEvents_EventProvider(object pContainer)
    {
      this.m_ConnectionPointContainer = (IConnectionPointContainer) pContainer;
    }

    public void Dispose()
    {
      GC.SuppressFinalize(this);
    }
  }

  /// <summary>
  /// Creating this class with new activates the COM class with this GUID. The runtime forwards each
  /// extern method to that object, and the DispId numbers identify members for late-bound dispatch.
  /// </summary>
  [Guid("55887DBE-5359-4223-9245-2A844433B2BF")]
  [ComImport]
  [TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
  [ClassInterface(ClassInterfaceType.None)]
  public class ApplicationClass : IApplication, Application
  {
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(23)]
    public virtual extern void minimize();

    /// <summary>
    /// The returned interface pointer is marshaled as a FilterWindow wrapper.
    /// </summary>
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern FilterWindow newWindow();

    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void restore();

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void hide();

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void show();

    [DispId(5)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern string version();

    /// <summary>
    /// The name is passed to the server as a BSTR.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(6)]
    public virtual extern void calledFrom([MarshalAs(UnmanagedType.BStr), In] string applicationName);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(7)]
    [return: MarshalAs(UnmanagedType.Interface)]
    public virtual extern FilterWindow findWindow([MarshalAs(UnmanagedType.BStr), In] string filename);

    [DispId(8)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void close();

    [DispId(9)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    public virtual extern void quit();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(10)]
    public virtual extern void bringToFront();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(11)]
    public virtual extern void sendToBack();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(17)]
    public virtual extern void alert([MarshalAs(UnmanagedType.BStr), In] string message);
  }
}

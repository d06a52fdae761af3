/*
 * Bridges COM connection-point events to .NET handlers: each provider wraps an object cast to
 * IConnectionPointContainer and looks up its connection point lazily. Adding a handler creates a
 * sink helper, advises it on the connection point and keeps its cookie in a list, and removing a
 * handler unadvises the matching sink by that cookie. When the last sink goes, or on Dispose, the
 * connection point is released and the state returns to unconnected, so a later add reconnects.
 * Every add, remove and dispose runs under a lock on the provider instance.
 */
namespace TextPipe {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// IFilterWindowEvents_EventProvider.
    /// </summary>
    internal sealed partial class IFilterWindowEvents_EventProvider : TextPipe.IFilterWindowEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor and queried by Init only when a connection point is needed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per added handler; null before Init and again after the last
        /// removal or Dispose.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means not connected; add_onSaved uses that as its cue to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            System.Guid tmpIID;
            // The event interface IID is built from a 16-byte array passed to the Guid
            // constructor.
            tmpIID = new System.Guid(new byte[] {
                        70,
                        169,
                        50,
                        171,
                        222,
                        185,
                        213,
                        17,
                        154,
                        111,
                        157,
                        24,
                        220,
                        251,
                        82,
                        61});
            // The ComTypes declaration returns void, so a failing lookup throws a COMException,
            // leaving the connection point null and the sink list uncreated.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// onSaved.
        /// </summary>
        public void add_onSaved(TextPipe.IFilterWindowEvents_onSavedEventHandler handler) {
            lock(this) {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                TextPipe.IFilterWindowEvents_SinkHelper tmpSinkHelper = new TextPipe.IFilterWindowEvents_SinkHelper();
                int tmpCookie;
                // Each handler gets its own sink and cookie, so adding the same handler twice
                // makes two separate subscriptions.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // The handler is stored only after Advise succeeds; if Advise throws, nothing is
                // added to the list.
                tmpSinkHelper.m_onSavedDelegate = handler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        public void remove_onSaved(TextPipe.IFilterWindowEvents_onSavedEventHandler handler) {
            lock(this) {
                if ((m_aEventSinkHelpers != null)) {
                    int tmpCount = m_aEventSinkHelpers.Count;
                    int i = 0;
                    // Only the first sink whose delegate equals the handler is removed; an
                    // unmatched handler changes nothing.
                    if ((i < tmpCount)) {
                        do  {
                            TextPipe.IFilterWindowEvents_SinkHelper tmpSinkHelper = ((TextPipe.IFilterWindowEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                            if (((tmpSinkHelper.m_onSavedDelegate != null) 
                                        && tmpSinkHelper.m_onSavedDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // tmpCount is the count before removal, so a value above 1 means
                                // other sinks remain and the connection stays open.
                                if ((tmpCount > 1)) {
                                    break;
                                }
                                // With one sink (tmpCount 1) its removal empties the list, so the
                                // connection point is released and both fields nulled, and the
                                // next add runs Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            i = (i + 1);
                        }
                        while ((i < tmpCount));
                    }
                }
            }
        }
        
        public IFilterWindowEvents_EventProvider(object aContainer) {
            // An object that does not implement IConnectionPointContainer fails this cast with
            // InvalidCastException at construction; no connection is made until the first add.
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(aContainer));
        }
        
        /// <summary>
        /// Dispose.
        /// </summary>
        public void Dispose() {
            // Every sink still advised is unadvised and the connection point released.
            lock(this) {
                // The null check makes a second Dispose, or one after the last removal, do
                // nothing.
                if ((m_ConnectionPoint != null)) {
                    foreach (TextPipe.IFilterWindowEvents_SinkHelper tmpSinkHelper in m_aEventSinkHelpers) {
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// ITPscriptInterfaceEvents_EventProvider.
    /// </summary>
    internal sealed partial class ITPscriptInterfaceEvents_EventProvider : TextPipe.ITPscriptInterfaceEvents_Event, System.IDisposable {
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            System.Guid tmpIID;
            // IID of this provider's event interface, built the same way as above.
            tmpIID = new System.Guid(new byte[] {
                        34,
                        245,
                        210,
                        108,
                        60,
                        36,
                        213,
                        17,
                        186,
                        123,
                        68,
                        69,
                        83,
                        84,
                        0,
                        1});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Follows the same lazy pattern: only the container is stored here.
        /// </summary>
        public ITPscriptInterfaceEvents_EventProvider(object aContainer) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(aContainer));
        }
        
        /// <summary>
        /// Dispose.
        /// </summary>
        public void Dispose() {
            // Here Dispose only suppresses finalization.
            System.GC.SuppressFinalize(this);
        }
    }
}

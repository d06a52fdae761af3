/*
 * Declares the dispatch event interface through which a filter window reports onSaved with a
 * string message. It also declares a delegate of the same shape and a managed event interface that
 * ComEventInterface ties to an event provider. Subscribing through that interface reaches the
 * provider's explicit event, which forwards to add_onSaved and remove_onSaved. Those methods
 * advise one sink helper per handler, and each sink keeps its handler and its cookie. When the
 * source raises onSaved, the sink passes the message on to its handler. The script-events pair
 * declares no members, so it carries no events.
 */
namespace TextPipe {
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.GuidAttribute("AB32A946-B9DE-11D5-9A6F-9D18DCFB523D")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IFilterWindowEvents {
        
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        void onSaved([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string message);
    }
    
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void IFilterWindowEvents_onSavedEventHandler(string message);
    
    [System.Runtime.InteropServices.ComEventInterfaceAttribute(typeof(TextPipe.IFilterWindowEvents), typeof(TextPipe.IFilterWindowEvents_EventProvider))]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public interface IFilterWindowEvents_Event {
        
        event TextPipe.IFilterWindowEvents_onSavedEventHandler onSaved;
    }
    
    internal sealed partial class IFilterWindowEvents_EventProvider {
        
        /// <summary>
        /// Explicit, so the event is reached only through IFilterWindowEvents_Event. Each add
        /// advises a new sink, so a handler added twice is called twice.
        /// </summary>
        event TextPipe.IFilterWindowEvents_onSavedEventHandler TextPipe.IFilterWindowEvents_Event.onSaved {
            add {
                this.add_onSaved(value);
            }
            remove {
                this.remove_onSaved(value);
            }
        }
    }
    
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class IFilterWindowEvents_SinkHelper : TextPipe.IFilterWindowEvents {
        
        public TextPipe.IFilterWindowEvents_onSavedEventHandler m_onSavedDelegate;
        
        /// <summary>
        /// Cookie from Advise, which Unadvise needs to detach this sink.
        /// </summary>
        public int m_dwCookie;
        
        public void onSaved(string message) {
            // The local copy is both checked and called, so the handler invoked is the one found
            // non-null. With no handler, the event is dropped.
            TextPipe.IFilterWindowEvents_onSavedEventHandler tmpDelegate = m_onSavedDelegate;
            if ((tmpDelegate != null)) {
                tmpDelegate(message);
            }
        }
    }
    
    [System.Runtime.InteropServices.GuidAttribute("6CD2F522-243C-11D5-BA7B-444553540001")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface ITPscriptInterfaceEvents {
    }
    
    [System.Runtime.InteropServices.ComEventInterfaceAttribute(typeof(TextPipe.ITPscriptInterfaceEvents), typeof(TextPipe.ITPscriptInterfaceEvents_EventProvider))]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public interface ITPscriptInterfaceEvents_Event {
    }
}

/*
 * Declares the COM interfaces of a text-filter engine. An application object creates and finds
 * filter windows and controls its own window, and a filter window loads a filter file and runs
 * strings through it. A client creates Application and calls newWindow, then openFilter; it checks
 * errorText and then calls processString. FilterWindow inherits IFilterWindowEvents_Event, so
 * onSaved can be subscribed on a window directly.
 */
using System.Runtime.InteropServices;

namespace TextPipeEngine
{
  [Guid("A261033C-A5F8-41E6-905C-261AA9DD316C")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  [TypeLibType(TypeLibTypeFlags.FDispatchable)]
  [ComImport]
  public interface IFilterWindowEvents
  {
    [DispId(1)]
    void onSaved([MarshalAs(UnmanagedType.BStr), In] string message);
  }

  [ComVisible(false)]
  public delegate void IFilterWindowEvents_onSavedEventHandler([MarshalAs(UnmanagedType.BStr), In] string message);

  [ComEventInterface(typeof (IFilterWindowEvents), typeof (IFilterWindowEvents_EventProvider))]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  [ComVisible(false)]
  public interface IFilterWindowEvents_Event
  {
    event IFilterWindowEvents_onSavedEventHandler onSaved;
  }

  [Guid("6997D07B-5EA5-45D5-B1F3-4984AEF877EA")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  [TypeLibType(TypeLibTypeFlags.FDispatchable)]
  [ComImport]
  public interface ITPscriptInterfaceEvents
  {
  }

  [ComEventInterface(typeof (ITPscriptInterfaceEvents), typeof (ITPscriptInterfaceEvents_EventProvider))]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  [ComVisible(false)]
  public interface ITPscriptInterfaceEvents_Event
  {
  }

  [Guid("B3FC3AAD-4C92-42F3-ACDF-E24BE0B64145")]
  [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
  [ComImport]
  public interface IApplication
  {
    /// <summary>
    /// Late-bound calls use these ids, which don't follow declaration order. Early-bound calls
    /// through this dual interface use declaration order, so members can't be reordered.
    /// </summary>
    [DispId(23)]
    void minimize();

    [DispId(2)]
    [return: MarshalAs(UnmanagedType.Interface)]
    FilterWindow newWindow();

    [DispId(1)]
    void restore();

    [DispId(3)]
    void hide();

    [DispId(4)]
    void show();

    [DispId(5)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string version();

    [DispId(6)]
    void calledFrom([MarshalAs(UnmanagedType.BStr), In] string applicationName);

    /// <summary>
    /// In the engine shown, returns the first window whose last successful openFilter used exactly
    /// this filename, else null.
    /// </summary>
    [DispId(7)]
    [return: MarshalAs(UnmanagedType.Interface)]
    FilterWindow findWindow([MarshalAs(UnmanagedType.BStr), In] string filename);

    [DispId(8)]
    void close();

    [DispId(9)]
    void quit();

    [DispId(10)]
    void bringToFront();

    [DispId(11)]
    void sendToBack();

    [DispId(17)]
    void alert([MarshalAs(UnmanagedType.BStr), In] string message);
  }

  /// <summary>
  /// Same GUID as IApplication; CoClass makes new Application() create ApplicationClass.
  /// </summary>
  [Guid("B3FC3AAD-4C92-42F3-ACDF-E24BE0B64145")]
  [CoClass(typeof (ApplicationClass))]
  [ComImport]
  public interface Application : IApplication
  {
  }

  [Guid("7F11366E-CC80-4E9D-A94E-3640ED515ECD")]
  [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
  [ComImport]
  public interface FilterWindow : IFilterWindowEvents_Event
  {
    [DispId(1)]
    void openFilter([MarshalAs(UnmanagedType.BStr), In] string filename);

    /// <summary>
    /// The engine shown applies the rules in file order, each one replacing text in the previous
    /// result. Rules a→b then b→c turn "a" into "c".
    /// </summary>
    [DispId(2)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string processString([MarshalAs(UnmanagedType.BStr), In] string text);

    /// <summary>
    /// Empty after a successful openFilter; after a failed one it holds the reason, and no rules
    /// stay loaded.
    /// </summary>
    [DispId(3)]
    string errorText { [return: MarshalAs(UnmanagedType.BStr)] get; }
  }
}

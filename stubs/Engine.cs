// Stand-in for the text-filter engine, a COM server that can't be had here. stubs/ole32.c's
// CoCreateInstance calls Engine.CreateInstance, so the demo reaches it through ApplicationClass.
// Its filter files are plain text, one rule a line: the text to find, a tab, the text that
// replaces it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace EngineStub
{
  public static class Engine
  {
    /// <summary>
    /// The IUnknown of a new engine for ApplicationClass's CLSID, else zero.
    /// </summary>
    public static IntPtr CreateInstance(Guid clsid)
    {
      if (clsid != typeof (TextPipeEngine.ApplicationClass).GUID)
        return IntPtr.Zero;
      return Marshal.GetIUnknownForObject(new Application());
    }
  }

  [ClassInterface(ClassInterfaceType.None)]
  public class Application : TextPipeEngine.IApplication
  {
    private readonly List<FilterWindow> windows = new List<FilterWindow>();

    // The stand-in has no window of its own, so showing, hiding and ordering it do nothing.
    public void minimize() { }

    public TextPipeEngine.FilterWindow newWindow()
    {
      FilterWindow window = new FilterWindow();
      this.windows.Add(window);
      return window;
    }

    public void restore() { }

    public void hide() { }

    public void show() { }

    public string version() { return typeof (Engine).Assembly.GetName().Version.ToString(); }

    public void calledFrom(string applicationName) { }

    public TextPipeEngine.FilterWindow findWindow(string filename)
    {
      return this.windows.Find(window => window.filename == filename);
    }

    public void close() { this.windows.Clear(); }

    public void quit() { this.close(); }

    public void bringToFront() { }

    public void sendToBack() { }

    public void alert(string message) { Console.Error.WriteLine(message); }
  }

  [ClassInterface(ClassInterfaceType.None)]
  public class FilterWindow : TextPipeEngine.FilterWindow
  {
    private readonly List<string[]> rules = new List<string[]>();
    internal string filename;

    public event TextPipeEngine.IFilterWindowEvents_onSavedEventHandler onSaved;

    public string errorText { get; private set; } = "";

    public void openFilter(string filename)
    {
      this.filename = null;
      this.rules.Clear();
      this.errorText = "";
      string[] lines;
      try
      {
        lines = File.ReadAllLines(filename);
      }
      catch (Exception e)
      {
        this.errorText = "Cannot read the filter " + filename + ": " + e.Message;
        return;
      }
      for (int index = 0; index < lines.Length; ++index)
      {
        int tab = lines[index].IndexOf('\t');
        if (tab < 1)
        {
          this.errorText = filename + ", line " + (index + 1) + ": expected the text to find, a tab and its replacement";
          this.rules.Clear();
          return;
        }
        this.rules.Add(new string[] { lines[index].Substring(0, tab), lines[index].Substring(tab + 1) });
      }
      this.filename = filename;
    }

    public string processString(string text)
    {
      foreach (string[] rule in this.rules)
        text = text.Replace(rule[0], rule[1]);
      return text;
    }
  }
}

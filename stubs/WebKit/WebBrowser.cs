// Stand-in for the browser engine under Mono's WebBrowser control, which Debian serves no engine for
// (no libgluezilla). Mono.WebBrowser's Manager loads it as the assembly mono-webkit when
// MONO_BROWSER_ENGINE=webkit. It fetches a page with WebClient (so through http_proxy, as M3's own
// requests go) between LoadStarted and LoadFinished, knows the page's title, and draws the page
// plainly: its links, as link labels on the browser control; a click on one goes to its address.
// Nothing is drawn to scroll. Members that Mono's WebBrowser and DialogNero do not call stay empty.
// It is C#, not Visual Basic: IWebBrowser has an event whose delegate returns a value
// (CreateNewWindow), which Visual Basic cannot declare (BC31084).
using System;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

#pragma warning disable 67 // events nothing raises

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser, INavigation
    {
        Control control;
        bool placed;
        Page page = new Page("about:blank", "");
        readonly Window window = new Window();

        public bool Load(IntPtr handle, int width, int height)
        {
            control = Control.FromHandle(handle);
            return true;
        }

        public void Go(string url)
        {
            // The page loads once the window's messages run, as a browser's does.
            control.BeginInvoke(new MethodInvoker(() => Open(url)));
        }

        void Open(string url)
        {
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(url, ""));
            string html = "";
            try {
                using (var client = new WebClient())
                    html = client.DownloadString(url);
            } catch (WebException) {
                // An address that gives no page shows an empty one.
            }
            page = new Page(url, html);
            // Mono's WebBrowser makes its window in its constructor, before the form has one, and
            // leaves it outside the form: taken out and put back, it stands in its form.
            if (!placed && control.Parent != null) {
                var parent = control.Parent;
                parent.Controls.Remove(control);
                parent.Controls.Add(control);
                placed = true;
            }
            control.Controls.Clear();
            foreach (Match m in Regex.Matches(html, "<a\\s[^>]*href=\"([^\"]*)\"[^>]*>(.*?)</a>", RegexOptions.IgnoreCase | RegexOptions.Singleline)) {
                var link = new LinkLabel();
                link.AutoSize = true;
                link.Location = new System.Drawing.Point(8, 8 + control.Controls.Count * 24);
                link.Text = Regex.Replace(m.Groups[2].Value, "<[^>]*>", "").Trim();
                link.Links[0].LinkData = new Uri(new Uri(url), m.Groups[1].Value).AbsoluteUri;
                link.LinkClicked += (sender, e) => Go((string)e.Link.LinkData);
                control.Controls.Add(link);
            }
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(url));
        }

        public IDocument Document => page;
        public IWindow Window => window;
        public INavigation Navigation => this;
        public bool Initialized => true;
        public bool Offline { get; set; }

        public event LoadStartedEventHandler LoadStarted;
        public event LoadFinishedEventHandler LoadFinished;
        public event LoadCommitedEventHandler LoadCommited;
        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event StatusChangedEventHandler StatusChanged;

        public void Activate() { }
        public void Deactivate() { }
        public void ExecuteScript(string script) { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Render(byte[] data) { }
        public void Render(string html) { }
        public void Render(string html, string uri, string contentType) { }
        public void Resize(int width, int height) { }
        public void Shutdown() { }

        public bool Back() => false;
        public bool Forward() => false;
        public void Go(int index) { }
        public void Go(int index, bool relative) { }
        public void Go(string url, LoadFlags flags) { }
        public void Home() { }
        public void Reload() { }
        public void Reload(ReloadOption option) { }
        public void Stop() { }
        public bool CanGoBack => false;
        public bool CanGoForward => false;
        public int HistoryCount => 0;
    }

    /// <summary>The page shown: its address and its title.</summary>
    public class Page : IDocument
    {
        public Page(string url, string html)
        {
            Url = url;
            Title = Regex.Match(html, "<title>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline).Groups[1].Value.Trim();
        }

        public string Title { get; set; }
        public string Url { get; }

        public IAttribute CreateAttribute(string name) => null;
        public IElement CreateElement(string tagName) => null;
        public IElement GetElement(int x, int y) => null;
        public IElement GetElementById(string id) => null;
        public IElementCollection GetElementsByTagName(string id) => null;
        public string InvokeScript(string script) => null;
        public void Write(string text) { }
        public IElement Active => null;
        public string ActiveLinkColor { get; set; }
        public IElementCollection Anchors => null;
        public IElementCollection Applets => null;
        public string BackColor { get; set; }
        public string Background { get; set; }
        public IElement Body => null;
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public IDocumentType DocType => null;
        public IElement DocumentElement => null;
        public string Domain => null;
        public string ForeColor { get; set; }
        public IElementCollection Forms => null;
        public IElementCollection Images => null;
        public IDOMImplementation Implementation => null;
        public string LinkColor { get; set; }
        public IElementCollection Links => null;
        public IStylesheetList Stylesheets => null;
        public string VisitedLinkColor { get; set; }
        public IWindow Window => null;
        public event EventHandler LoadStopped;

        public INode AppendChild(INode child) => null;
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void FireEvent(string eventName) { }
        public INode InsertBefore(INode newChild, INode refChild) => null;
        public INode RemoveChild(INode child) => null;
        public INode ReplaceChild(INode newChild, INode oldChild) => null;
        public IntPtr AccessibleObject => IntPtr.Zero;
        public IAttributeCollection Attributes => null;
        public INodeList ChildNodes => null;
        public INode FirstChild => null;
        public INode LastChild => null;
        public string LocalName => null;
        public INode Next => null;
        public IDocument Owner => null;
        public INode Parent => null;
        public INode Previous => null;
        public NodeType Type => NodeType.Document;
        public string Value { get; set; }
        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseOver, MouseUp, OnBlur, OnFocus;
    }

    /// <summary>The browser's window: nothing is drawn to scroll, so ScrollTo changes nothing.</summary>
    public class Window : IWindow
    {
        public void ScrollTo(int x, int y) { }

        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void Focus() { }
        public void Open(string url) { }
        public IDocument Document => null;
        public IWindowCollection Frames => null;
        public IHistory History => null;
        public string Name { get; set; }
        public IWindow Parent => null;
        public string StatusText => null;
        public IWindow Top => null;
        public event EventHandler Error, Load, OnBlur, OnFocus, Scroll, Unload;
    }
}

// STAND-IN for a browser engine. Mono's System.Windows.Forms.WebBrowser needs an engine behind it
// and Debian ships none; with MONO_BROWSER_ENGINE=webkit, Mono loads the assembly mono-webkit (from
// MONO_PATH) and creates Mono.WebKit.WebBrowser. This one renders nothing: the page area stays
// blank. It loads about:blank, local files, and http, https and ftp from this machine only
// (localhost, 127.x, ::1); any other host, and any failure, gives its own error page. It raises
// the events a real engine raises, and offers the page's source, title, body text and elements by
// id. Members that neither the program nor Mono's WebBrowser calls do nothing.
// It is C#, not Visual Basic: IWebBrowser.CreateNewWindow returns a value, and Visual Basic cannot
// declare such an event (BC31084).
using System;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser, INavigation
    {
        // Mono's WebBrowser offers the page's Document only once the load has finished; under
        // Internet Explorer it is there from Navigated on, and the program reads it there.
        static readonly FieldInfo DocumentReady = typeof(WebBrowserBase).GetField("documentReady", BindingFlags.NonPublic | BindingFlags.Instance);
        Control host;
        Node page;
        int load;

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event ProgressChangedEventHandler ProgressChanged;
        public event LoadFinishedEventHandler LoadFinished;
        public event StatusChangedEventHandler StatusChanged;

        public bool Load(IntPtr handle, int width, int height)
        {
            host = Control.FromHandle(handle);
            return true;
        }

        public IDocument Document { get { return page; } }
        public INavigation Navigation { get { return this; } }

        // Starts a load: the status and LoadStarted at once, the page itself later, from the
        // message loop, under its address as a URI writes it (a space as %20). An address that is
        // no URI is not loaded: its error page stands at about:blank, since Mono's WebBrowser
        // makes a Uri of every address an engine reports.
        public void Go(string url)
        {
            string html = Fetch(url);
            Uri address;
            if (!Uri.TryCreate(url, UriKind.Absolute, out address))
                address = new Uri("about:blank");
            StatusChanged?.Invoke(this, new StatusChangedEventArgs(address.OriginalString, 0));
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(address.OriginalString, ""));
            Show(address.AbsoluteUri, html);
        }

        public void Go(string url, LoadFlags flags) { Go(url); }
        public void Reload() { Go(page == null ? "about:blank" : page.Url); }
        public void Reload(ReloadOption option) { Reload(); }

        // Ends a load that has not finished; nothing more is raised for it.
        public void Stop() { load++; }

        public void Render(string html) { Show(page == null ? "about:blank" : page.Url, html); }
        public void Render(byte[] data) { Render(Encoding.UTF8.GetString(data)); }
        public void Render(string html, string uri, string contentType) { Render(html); }

        static string Fetch(string url)
        {
            try
            {
                if (url == "about:blank")
                    return "";
                var address = new Uri(url);
                if (address.IsFile)
                    return File.ReadAllText(address.LocalPath);
                if (!address.IsLoopback)
                    throw new WebException(address.Host + " is not this machine, and this machine has no network.");
                using (var client = new WebClient())
                {
                    client.Proxy = null;
                    if (address.UserInfo.Length > 0)
                    {
                        string[] login = address.UserInfo.Split(':');
                        client.Credentials = new NetworkCredential(Uri.UnescapeDataString(login[0]), Uri.UnescapeDataString(login.Length > 1 ? login[1] : ""));
                    }
                    return client.DownloadString(new UriBuilder(address) { UserName = "", Password = "" }.Uri);
                }
            }
            catch (System.Exception ex)
            {
                return "<html><head><title>This page can't be displayed</title></head><body>This page can't be displayed<br>" + WebUtility.HtmlEncode(ex.Message) + "</body></html>";
            }
        }

        // The page is shown from the message loop of the thread that asked for it.
        void Show(string url, string html)
        {
            int current = ++load;
            var loaded = new Node(this, url, html);
            var later = new Timer { Interval = 1 };
            later.Tick += delegate { later.Dispose(); Finish(current, loaded); };
            later.Start();
        }

        void Finish(int current, Node loaded)
        {
            if (current != load) return;
            page = loaded;
            DocumentReady.SetValue(host, true);
            LoadCommited?.Invoke(this, new LoadCommitedEventArgs(loaded.Url));
            for (int progress = 1; progress <= 2; progress++)
            {
                if (current != load) return;
                ProgressChanged?.Invoke(this, new ProgressChangedEventArgs(progress, 2));
            }
            if (current != load) return;
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(loaded.Url));
            if (current != load) return;
            StatusChanged?.Invoke(this, new StatusChangedEventArgs("Done", 0));
        }

        public bool Initialized { get { return true; } }
        public bool Offline { get; set; }
        public IWindow Window { get { return null; } }
        public bool CanGoBack { get { return false; } }
        public bool CanGoForward { get { return false; } }
        public int HistoryCount { get { return 0; } }
        public void Activate() { }
        public void Deactivate() { }
        public void ExecuteScript(string script) { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Resize(int width, int height) { }
        public void Shutdown() { }
        public bool Back() { return false; }
        public bool Forward() { return false; }
        public void Go(int index) { }
        public void Go(int index, bool relative) { }
        public void Home() { }
        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown, KeyPress, KeyUp;
        public event NodeEventHandler MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event SecurityChangedEventHandler SecurityChanged;
    }

    // The loaded page as its document (tag "#document"), its root element ("html"), its body
    // ("body") or an element found by id (its tag name). Whatever the node, OuterHTML is the
    // page's markup and InnerText the body's text; the document keeps the markup.
    class Node : IDocument, IElement
    {
        static readonly Regex TitleElement = new Regex("(<title[^>]*>)(.*?)(</title>)", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex BodyElement = new Regex("(<body[^>]*>)(.*?)(</body>)", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        readonly WebBrowser browser;
        readonly Node document;
        readonly string tag;
        readonly string url;
        string html;

        public Node(WebBrowser browser, string url, string html)
        {
            this.browser = browser;
            document = this;
            tag = "#document";
            this.url = url;
            this.html = html;
        }

        Node(Node document, string tag)
        {
            this.document = document;
            this.tag = tag;
        }

        public string Url { get { return document.url; } }

        public string Title
        {
            get { return WebUtility.HtmlDecode(TitleElement.Match(document.html).Groups[2].Value).Trim(); }
            set
            {
                string title = WebUtility.HtmlEncode(value);
                if (TitleElement.IsMatch(document.html))
                    document.html = TitleElement.Replace(document.html, m => m.Groups[1].Value + title + m.Groups[3].Value, 1);
                else
                    document.html = "<title>" + title + "</title>" + document.html;
            }
        }

        public IElement DocumentElement { get { return new Node(document, "html"); } }
        public IElement Body { get { return new Node(document, "body"); } }

        public IElement GetElementById(string id)
        {
            Match element = Regex.Match(document.html, "<(\\w+)[^>]*\\sid\\s*=\\s*[\"']?" + Regex.Escape(id) + "[\"'\\s/>]", RegexOptions.IgnoreCase);
            return element.Success ? new Node(document, element.Groups[1].Value.ToLower()) : null;
        }

        // Setting the markup loads it as the page.
        public string OuterHTML
        {
            get { return document.html; }
            set { document.browser.Render(value); }
        }

        // Setting the text replaces the body's content with it.
        public string InnerText
        {
            get { return WebUtility.HtmlDecode(Regex.Replace(BodyElement.Match(document.html).Groups[2].Value, "<[^>]*>", "")).Trim(); }
            set
            {
                string text = WebUtility.HtmlEncode(value).Replace("\r\n", "<br>");
                if (BodyElement.IsMatch(document.html))
                    document.html = BodyElement.Replace(document.html, m => m.Groups[1].Value + text + m.Groups[3].Value, 1);
                else
                    document.html += "<body>" + text + "</body>";
            }
        }

        public string TagName { get { return tag.ToUpper(); } }

        public override bool Equals(object obj) { return base.Equals(obj); }
        public override int GetHashCode() { return base.GetHashCode(); }

        public IAttribute CreateAttribute(string name) { return null; }
        public IElement CreateElement(string tagName) { return null; }
        public IElement GetElement(int x, int y) { return null; }
        public IElementCollection GetElementsByTagName(string id) { return null; }
        public string InvokeScript(string script) { return null; }
        public void Write(string text) { }
        public IElement Active { get { return null; } }
        public string ActiveLinkColor { get; set; }
        public IElementCollection Anchors { get { return null; } }
        public IElementCollection Applets { get { return null; } }
        public string BackColor { get; set; }
        public string Background { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public IDocumentType DocType { get { return null; } }
        public string Domain { get { return null; } }
        public string ForeColor { get; set; }
        public IElementCollection Forms { get { return null; } }
        public IElementCollection Images { get { return null; } }
        public IDOMImplementation Implementation { get { return null; } }
        public string LinkColor { get; set; }
        public IElementCollection Links { get { return null; } }
        public IStylesheetList Stylesheets { get { return null; } }
        public string VisitedLinkColor { get; set; }
        public IWindow Window { get { return null; } }
        public event EventHandler LoadStopped;

        public IElement AppendChild(IElement child) { return null; }
        public void Blur() { }
        public void Focus() { }
        public string GetAttribute(string name) { return null; }
        public bool HasAttribute(string name) { return false; }
        public void ScrollIntoView(bool alignWithTop) { }
        public void SetAttribute(string name, string value) { }
        public IElementCollection All { get { return null; } }
        public IElementCollection Children { get { return null; } }
        public int ClientHeight { get { return 0; } }
        public int ClientWidth { get { return 0; } }
        public Stream ContentStream { get { return null; } }
        public bool Disabled { get; set; }
        public string InnerHTML { get; set; }
        public int OffsetHeight { get { return 0; } }
        public int OffsetLeft { get { return 0; } }
        public IElement OffsetParent { get { return null; } }
        public int OffsetTop { get { return 0; } }
        public int OffsetWidth { get { return 0; } }
        public string OuterText { get; set; }
        public int ScrollHeight { get { return 0; } }
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public int ScrollWidth { get { return 0; } }
        public string Style { get; set; }
        public int TabIndex { get; set; }

        public INode AppendChild(INode child) { return null; }
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void FireEvent(string eventName) { }
        public INode InsertBefore(INode newChild, INode refChild) { return null; }
        public INode RemoveChild(INode child) { return null; }
        public INode ReplaceChild(INode newChild, INode oldChild) { return null; }
        public IntPtr AccessibleObject { get { return IntPtr.Zero; } }
        public IAttributeCollection Attributes { get { return null; } }
        public INodeList ChildNodes { get { return null; } }
        public INode FirstChild { get { return null; } }
        public INode LastChild { get { return null; } }
        public string LocalName { get { return null; } }
        public INode Next { get { return null; } }
        public IDocument Owner { get { return null; } }
        public INode Parent { get { return null; } }
        public INode Previous { get { return null; } }
        public NodeType Type { get { return NodeType.Element; } }
        public string Value { get; set; }
        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp;
        public event NodeEventHandler MouseDown, MouseEnter, MouseLeave, MouseMove, MouseOver, MouseUp, OnBlur, OnFocus;
    }
}

// STAND-IN, part of the browser engine stand-in (../WebBrowser.vb). Visual Basic cannot declare
// an event whose handler returns a value, and IWebBrowser.CreateNewWindow is one, so this base
// class holds IWebBrowser's events; WebBrowser.vb writes the rest.
using System;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public abstract class Engine : IWebBrowser
    {
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;
        public event StatusChangedEventHandler StatusChanged;
        // Events the stand-in never raises.
        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event EventHandler Focus;
        public event AlertEventHandler Alert;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event ContextMenuEventHandler ContextMenuShown;
        public event NavigationRequestedEventHandler NavigationRequested;

        protected void OnCreateNewWindow() => CreateNewWindow?.Invoke(this, new CreateNewWindowEventArgs(false));
        protected void OnLoadStarted(string uri) => LoadStarted?.Invoke(this, new LoadStartedEventArgs(uri, ""));
        protected void OnLoadCommited(string uri) => LoadCommited?.Invoke(this, new LoadCommitedEventArgs(uri));
        protected void OnLoadFinished(string uri) => LoadFinished?.Invoke(this, new LoadFinishedEventArgs(uri));
        protected void OnStatusChanged(string text) => StatusChanged?.Invoke(this, new StatusChangedEventArgs(text, 0));

        public abstract bool Load(IntPtr handle, int width, int height);
        public abstract void Shutdown();
        public abstract void FocusIn(FocusOption focus);
        public abstract void FocusOut();
        public abstract void Activate();
        public abstract void Deactivate();
        public abstract void Resize(int width, int height);
        public abstract void Render(byte[] data);
        public abstract void Render(string html);
        public abstract void Render(string html, string uri, string contentType);
        public abstract void ExecuteScript(string script);
        public abstract bool Initialized { get; }
        public abstract IWindow Window { get; }
        public abstract IDocument Document { get; }
        public abstract bool Offline { get; set; }
        public abstract INavigation Navigation { get; }
    }
}

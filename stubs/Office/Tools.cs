// Stand-in for the VSTO runtime (Microsoft.Office.Tools.*): the add-in base class with the entry
// points that Office calls, task panes and the factories. The host program (stubs/OfficeHost) plays
// Office: it passes the host application through the service provider.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.Office.Core;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute
    {
        public StartupObjectAttribute(int index) { }
    }
}

namespace Microsoft.Office.Tools
{
    /// <summary>What an add-in's designer code asks for its data cache; this host keeps none.</summary>
    public interface IDataHost
    {
        bool IsCacheInitialized { get; }
        void FillCachedData(object hostItem);
        void StartCaching(object hostItem, string memberName);
        void StopCaching(object hostItem, string memberName);
        bool IsCached(object hostItem, string memberName);
        bool NeedsFill(object hostItem, string memberName);
    }

    /// <summary>What gives the designer code its host item; this host hands none.</summary>
    public interface IHostItemProvider { }

    public abstract class Factory
    {

        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(IServiceProvider serviceProvider, object hostItemProvider, string primaryCookie, string identifier, object containerComponent) =>
            new CustomTaskPaneCollection();

        public SmartTagCollection CreateSmartTagCollection(IServiceProvider serviceProvider, object hostItemProvider, string primaryCookie, string identifier, object containerComponent) =>
            new SmartTagCollection();
    }

    public abstract class AddInBase : IDisposable
    {
        readonly IServiceProvider serviceProvider;

        protected AddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        {
            this.serviceProvider = serviceProvider;
        }

        public event EventHandler Startup;
        public event EventHandler Shutdown;

        /// <summary>
        /// Always null in this stub, which keeps no data cache.
        /// </summary>
        public IDataHost DataHost => null;

        protected virtual void Initialize() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void FinishInitialization() { }
        protected virtual void OnStartup() => Startup?.Invoke(this, EventArgs.Empty);
        protected virtual void OnShutdown() => Shutdown?.Invoke(this, EventArgs.Empty);
        protected virtual IRibbonExtensibility CreateRibbonExtensibilityObject() => null;
        protected virtual object RequestComAddInAutomationService() => null;

        /// <summary>The host application, as the host program hands it in.</summary>
        protected T GetHostItem<T>(Type type, string primaryCookie) => (T)serviceProvider.GetService(type);

        public void BeginInit() { }
        public void EndInit() { }

        // The calls Office makes on a loaded add-in, in this order.
        public void HostInitialize() { Initialize(); InitializeDataBindings(); }
        public IRibbonExtensibility HostRibbon() => CreateRibbonExtensibilityObject();
        public void HostStartup() => FinishInitialization();
        public object HostAutomationObject() => RequestComAddInAutomationService();
        public void HostShutdown() => OnShutdown();

        public void Dispose() { }
    }

    public class CustomTaskPane
    {
        bool visible;

        internal CustomTaskPane(UserControl control, string title) { Control = control; Title = title; }

        public UserControl Control { get; }
        public string Title { get; }
        public MsoCTPDockPosition DockPosition { get; set; } = MsoCTPDockPosition.msoCTPDockPositionRight;
        public int Width { get; set; }
        public int Height { get; set; }

        public bool Visible
        {
            get => visible;
            set { visible = value; VisibleChanged?.Invoke(this, EventArgs.Empty); }
        }

        public event EventHandler VisibleChanged;
    }

    /// <summary>The add-in's task panes; the host shows those that are visible.</summary>
    public class CustomTaskPaneCollection : IEnumerable<CustomTaskPane>, IDisposable
    {
        readonly List<CustomTaskPane> panes = new List<CustomTaskPane>();

        /// <summary>Raised when a pane is added, removed, or shown or hidden.</summary>
        public static event EventHandler Changed;

        public int Count => panes.Count;
        public CustomTaskPane this[int index] => panes[index];

        public CustomTaskPane Add(UserControl control, string title)
        {
            var pane = new CustomTaskPane(control, title);
            pane.VisibleChanged += (s, e) => Changed?.Invoke(this, EventArgs.Empty);
            panes.Add(pane);
            Changed?.Invoke(this, EventArgs.Empty);
            return pane;
        }

        public bool Remove(CustomTaskPane pane)
        {
            bool removed = panes.Remove(pane);
            Changed?.Invoke(this, EventArgs.Empty);
            return removed;
        }

        public void BeginInit() { }
        public void EndInit() { }
        public void Dispose() => panes.Clear();
        public IEnumerator<CustomTaskPane> GetEnumerator() => panes.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => panes.GetEnumerator();
    }

    public class SmartTagCollection : IDisposable
    {
        public void BeginInit() { }
        public void EndInit() { }
        public void Dispose() { }
    }
}

namespace Microsoft.Office.Tools.Word
{
    public class ApplicationFactory : Factory { }

    public class SaveEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    public delegate void SaveEventHandler(object sender, SaveEventArgs e);
}

namespace Microsoft.Office.Tools.Ribbon
{
    public class RibbonFactory { }

    /// <summary>The designer ribbons of an add-in; this host has only XML ribbons, so it holds none.</summary>
    public abstract class RibbonCollectionBase
    {
        protected RibbonCollectionBase(RibbonFactory factory) { }
        protected T GetRibbonContextCollection<T>(object context) => (T)(object)this;
    }
}

namespace Microsoft.Office.Tools.Outlook
{
    using System.Collections.ObjectModel;
    using Microsoft.Office.Tools.Ribbon;

    public class Factory : Microsoft.Office.Tools.Factory
    {
        public RibbonFactory GetRibbonFactory() => new RibbonFactory();
    }

    public interface IFormRegion { }

    public abstract class FormRegionCollectionBase : ReadOnlyCollection<IFormRegion>
    {
        protected FormRegionCollectionBase(IList<IFormRegion> list) : base(list) { }
    }

    /// <summary>An Outlook add-in; this host shows no form regions.</summary>
    public abstract class OutlookAddInBase : AddInBase
    {
        protected OutlookAddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
            : base(factory, serviceProvider, primaryCookie, identifier) { }

        public IList<IFormRegion> GetFormRegions() => new List<IFormRegion>();

        public object GetFormRegions(object explorerOrInspector, Type formRegionCollectionType) =>
            Activator.CreateInstance(formRegionCollectionType, new object[] { new List<IFormRegion>() });
    }
}

// Stand-in for Office's side of an add-in (stubs/OfficeHost): loads the add-in assembly as VSTO does
// (constructor with the factory and a service provider that hands out the host application,
// Initialize, the ribbon XML of CreateRibbonExtensibilityObject with its onLoad, Startup, the
// automation object into COMAddIns), and calls the ribbon's callbacks by name.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.Tools;

namespace Miridor.Stubs.OfficeHost
{
    /// <summary>A control of the ribbon XML: a button or a check box, with its callbacks.</summary>
    public class RibbonControl : IRibbonControl
    {
        internal XElement Element;
        public string Id { get; internal set; }
        public string Tab { get; internal set; }
        public string Group { get; internal set; }
        public string Kind => Element.Name.LocalName;
        public object Context => null;
        public string Tag => (string)Element.Attribute("tag");
        internal string Attribute(string name) => (string)Element.Attribute(name);
    }

    public class Host : IServiceProvider, IRibbonUI
    {
        readonly Dictionary<Type, object> services = new Dictionary<Type, object>();

        public Host(object application, string progId, Factory factory, Assembly addInAssembly)
        {
            Application = application;
            ProgId = progId;
            services[application.GetType()] = application;
            var type = addInAssembly.GetTypes().First(t => typeof(AddInBase).IsAssignableFrom(t) && !t.IsAbstract);
            AddIn = (AddInBase)Activator.CreateInstance(type, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { factory, this }, null);
        }

        public object Application { get; }
        public string ProgId { get; }
        public AddInBase AddIn { get; }
        public IRibbonExtensibility Ribbon { get; private set; }
        public List<RibbonControl> Controls { get; } = new List<RibbonControl>();
        public string ActiveTab { get; private set; }
        public object AutomationObject { get; private set; }

        /// <summary>Raised when the ribbon is to be drawn again (new ribbon, Invalidate, ActivateTab).</summary>
        public event EventHandler RibbonChanged;

        /// <summary>
        /// Loads the add-in as Office does at start: it asks for the ribbon object before the
        /// add-in's Startup; Word reads the ribbon XML at once, Outlook when its explorer opens,
        /// after the add-ins have started.
        /// </summary>
        public void Start()
        {
            AddIn.HostInitialize();
            Ribbon = AddIn.HostRibbon();
            if (Application is Microsoft.Office.Interop.Outlook.Application) { Startup(); ReadRibbon(); }
            else { ReadRibbon(); Startup(); }

            AutomationObject = AddIn.HostAutomationObject();
            if (Application.GetType().GetProperty("COMAddIns")?.GetValue(Application) is COMAddIns addIns) addIns.Register(ProgId, AutomationObject);
        }

        /// <summary>Asks the add-in for its ribbon, and hands it the ribbon through onLoad.</summary>
        public void LoadRibbon()
        {
            Ribbon = AddIn.HostRibbon();
            ReadRibbon();
        }

        /// <summary>Reads the ribbon XML of the ribbon object, and hands it the ribbon through onLoad.</summary>
        void ReadRibbon()
        {
            Controls.Clear();
            if (Ribbon != null)

            {
                var xml = XDocument.Parse(Ribbon.GetCustomUI(ProgId));
                foreach (var tab in xml.Descendants().Where(e => e.Name.LocalName == "tab"))
                    foreach (var group in tab.Elements().Where(e => e.Name.LocalName == "group"))
                        foreach (var control in group.Elements().Where(e => e.Name.LocalName is "button" or "checkBox" or "toggleButton"))
                            Controls.Add(new RibbonControl { Element = control, Id = (string)control.Attribute("id"), Tab = (string)tab.Attribute("id"), Group = (string)group.Attribute("label") });
                ActiveTab = Controls.FirstOrDefault()?.Tab;
                string onLoad = (string)xml.Root.Attribute("onLoad");
                if (onLoad != null) Call(onLoad, this);
            }
            RibbonChanged?.Invoke(this, EventArgs.Empty);
        }

        public void Startup() => AddIn.HostStartup();

        public void Shutdown() => AddIn.HostShutdown();

        public RibbonControl Control(string id) => Controls.FirstOrDefault(c => c.Id == id) ?? throw new ArgumentException("The ribbon has no control " + id);

        public string Label(string id)
        {
            var control = Control(id);
            string callback = control.Attribute("getLabel");
            return callback != null ? (string)Call(callback, control) : control.Attribute("label") ?? id;
        }

        public bool Pressed(string id)
        {
            var control = Control(id);
            string callback = control.Attribute("getPressed");
            return callback != null && (bool)Call(callback, control);
        }

        /// <summary>What a click does: a button calls onAction(control), a check box onAction(control, pressed) with its new state.</summary>
        public void Click(string id)
        {
            var control = Control(id);
            string action = control.Attribute("onAction");
            if (action == null) return;
            if (control.Kind == "button") Call(action, control);
            else Call(action, control, !Pressed(id));
            RibbonChanged?.Invoke(this, EventArgs.Empty);
        }

        object Call(string method, params object[] arguments)
        {
            var info = Ribbon.GetType().GetMethods().First(m => m.Name == method && m.GetParameters().Length == arguments.Length);
            try
            {
                return info.Invoke(Ribbon, arguments);
            }
            catch (TargetInvocationException e) when (e.InnerException != null)
            {
                throw e.InnerException;
            }
        }

        public object GetService(Type serviceType) =>
            services.TryGetValue(serviceType, out var service) ? service : services.Values.FirstOrDefault(serviceType.IsInstanceOfType);

        void IRibbonUI.Invalidate() => RibbonChanged?.Invoke(this, EventArgs.Empty);
        void IRibbonUI.InvalidateControl(string ControlID) => RibbonChanged?.Invoke(this, EventArgs.Empty);
        void IRibbonUI.ActivateTab(string ControlID) { ActiveTab = ControlID; RibbonChanged?.Invoke(this, EventArgs.Empty); }
    }
}

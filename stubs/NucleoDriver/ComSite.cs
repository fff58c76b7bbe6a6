// COM's part, which Mono's AxHost does not do, for tests and examples: not part of the controls.
namespace NucleoStandIn
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices.ComTypes;
    using System.Windows.Forms;
    using ValreZo;

    public static class ComSite
    {
        private const BindingFlags Private = BindingFlags.Instance | BindingFlags.NonPublic;
        private static readonly FieldInfo Instance = typeof(AxHost).GetField("instance", Private);

        /// <summary>
        /// As Windows does when it creates the control: the driver becomes the control's ActiveX
        /// object, AxHost attaches its interfaces and creates its sink, and the sink is advised on
        /// the driver's connection point, as ConnectionPointCookie does.
        /// </summary>
        public static void Attach(AxHost control, NucleoDriver driver)
        {
            Instance.SetValue(control, driver);
            typeof(AxHost).GetMethod("AttachInterfaces", Private).Invoke(control, null);
            typeof(AxHost).GetMethod("CreateSink", Private).Invoke(control, null);
            object sink = control.GetType().GetField("eventMulticaster", Private).GetValue(control);
            Guid iid = typeof(__VelmebexEcrNucleo).GUID;
            IConnectionPoint point;
            ((IConnectionPointContainer)driver).FindConnectionPoint(ref iid, out point);
            int cookie;
            point.Advise(sink, out cookie);
        }

        /// <summary>Clears the ActiveX object, which Mono's AxHost.Dispose cannot release.</summary>
        public static void Detach(AxHost control)
        {
            Instance.SetValue(control, null);
        }
    }
}

// COM's part, which Mono's AxHost does not do, for tests and examples: not part of the controls.
namespace NucleoStandIn
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices.ComTypes;
    using System.Windows.Forms;
    using AxValreZo;
    using ValreZo;

    public static class ComSite
    {
        private const BindingFlags Private = BindingFlags.Instance | BindingFlags.NonPublic;
        private static readonly FieldInfo Instance = typeof(AxHost).GetField("instance", Private);

        /// <summary>
        /// As Windows does when it creates the control: the driver becomes the control's ActiveX
        /// object and AxHost attaches its interfaces; the control's event multicaster is advised on
        /// the driver's connection point, as CreateSink's ConnectionPointCookie does. CreateSink
        /// itself is not called: Mono's ConnectionPointCookie throws, and so does its finalizer.
        /// </summary>
        public static void Attach(AxVelmebexEcrNucleo control, NucleoDriver driver)
        {
            Instance.SetValue(control, driver);
            typeof(AxHost).GetMethod("AttachInterfaces", Private).Invoke(control, null);
            Guid iid = typeof(__VelmebexEcrNucleo).GUID;
            IConnectionPoint point;
            ((IConnectionPointContainer)driver).FindConnectionPoint(ref iid, out point);
            int cookie;
            point.Advise(new AxVelmebexEcrNucleoEventMulticaster(control), out cookie);
        }

        /// <summary>Clears the ActiveX object, which Mono's AxHost.Dispose cannot release.</summary>
        public static void Detach(AxHost control)
        {
            Instance.SetValue(control, null);
        }
    }
}

// Event hook-up of the interop assembly's providers, without COM: a managed connection point
// container stands in for the COM object that raises the events.
#pragma warning disable 618 // the providers use UCOMIConnectionPoint(Container), so the test does too
namespace Microsoft.Office.Interop.Outlook.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using Xunit;

    public class EventProviderTests
    {
        private sealed class ConnectionPoint : UCOMIConnectionPoint
        {
            public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
            private int nextCookie = 1;

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = nextCookie++;
                Sinks.Add(pdwCookie, pUnkSink);
            }

            public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }
            public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
            public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
            public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }
        }

        private sealed class Container : UCOMIConnectionPointContainer
        {
            public readonly Dictionary<Guid, ConnectionPoint> Points = new Dictionary<Guid, ConnectionPoint>();

            public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
            {
                ConnectionPoint point;
                if (!Points.TryGetValue(riid, out point))
                {
                    Points.Add(riid, point = new ConnectionPoint());
                }
                ppCP = point;
            }

            public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        }

        [Fact]
        public void AddingAHandlerAdvisesASinkWhoseEventsReachTheHandler()
        {
            // As the runtime does for a COM object's events: the *_Event interface names its provider,
            // which is constructed with the object that raises the events.
            ComEventInterfaceAttribute attribute = typeof(ExplorerEvents_Event).GetCustomAttribute<ComEventInterfaceAttribute>();
            Assert.Equal(typeof(ExplorerEvents), attribute.SourceInterface);
            Container container = new Container();
            ExplorerEvents_Event provider = (ExplorerEvents_Event)Activator.CreateInstance(attribute.EventProvider, container);

            object folderSeen = null;
            provider.add_BeforeFolderSwitch((object NewFolder, ref bool Cancel) => { folderSeen = NewFolder; Cancel = true; });

            ConnectionPoint point = container.Points[typeof(ExplorerEvents).GUID];
            Assert.Equal(new Guid("0006304F-0000-0000-C000-000000000046"), typeof(ExplorerEvents).GUID);
            object sink = Assert.Single(point.Sinks.Values);

            // The source raises the event on the advised sink; the handler sees the argument and its
            // change to Cancel comes back by reference.
            object folder = new object();
            bool cancel = false;
            ((ExplorerEvents)sink).BeforeFolderSwitch(folder, ref cancel);
            Assert.Same(folder, folderSeen);
            Assert.True(cancel);

            // Other events reach this sink too and are dropped: it holds no delegate for them.
            ((ExplorerEvents)sink).Close();
        }

        private static T Provider<T>()
        {
            Type provider = typeof(T).GetCustomAttribute<ComEventInterfaceAttribute>().EventProvider;
            return (T)Activator.CreateInstance(provider, new Container());
        }

        [Fact]
        public void RemovingAHandlerBeforeAnyAddDoesNothing()
        {
            Provider<FoldersEvents_Event>().FolderRemove -= null;
            Provider<FoldersEvents_Event>().FolderChange -= null;
            Provider<FoldersEvents_Event>().FolderAdd -= null;
            Provider<NameSpaceEvents_Event>().AutoDiscoverComplete -= null;
            Provider<FormRegionEvents_Event>().Expanded -= null;
            Provider<OlkLabelEvents_Event>().Click -= null;
            Provider<NavigationPaneEvents_12_Event>().remove_ModuleSwitch(null);
            Provider<OutlookBarShortcutsEvents_Event>().remove_BeforeShortcutAdd(null);
            Provider<ExplorerEvents_Event>().remove_Close(null);
        }
    }
}

#pragma warning disable 1591

namespace CRAXDDRT
{


    /// <summary>
    /// This is the COM-visible sink that the connection point calls back. ClassInterfaceType.None
    /// exposes only ISectionEvent to COM, and FHidden keeps the type out of type-library browsers.
    /// The provider creates one instance per subscribed handler.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute( ((System.Runtime.InteropServices.TypeLibTypeFlags)(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)) )]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class ISectionEvent_SinkHelper : ISectionEvent
    {
        /// <summary>
        /// This holds the one handler this sink forwards to. It stays null until the provider
        /// assigns it after Advise.
        /// </summary>
        public ISectionEvent_FormatEventHandler m_FormatDelegate;
        /// <summary>
        /// This is the cookie returned by Advise, kept so the provider can pass it to Unadvise. It
        /// is zero until then.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// The engine calls this for each format event. It forwards to the handler only if one is
        /// set.
        /// </summary>
        public void Format(object formattingInfo)
        {
            if ((m_FormatDelegate != null))
            {
                m_FormatDelegate.Invoke(formattingInfo);
            }
        }

        internal ISectionEvent_SinkHelper()
        {
            m_dwCookie = 0;
            m_FormatDelegate = null;
        }

    }



    internal sealed partial class ISectionEvent_EventProvider : ISectionEvent_Event, System.IDisposable
    {
        /// <summary>
        /// This is taken from the event source at construction. Init asks it for the connection
        /// point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// These are the sink helpers currently advised, in subscription order. The field is null
        /// when there are none.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// All sinks of this provider share this connection point. It is released and nulled when
        /// the last sink is removed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
            connectionPoint = null;
            System.Guid guid = default(System.Guid);
            // These 16 bytes form the ID of the outgoing interface whose connection point is
            // looked up. The report provider's array differs only in its first byte, so the two
            // providers bind to different connection points, and changing any byte looks up a
            // different interface.
            byte[] guidBytes = new byte[16];
            guidBytes[0] = ((byte)(75));
            guidBytes[1] = ((byte)(104));
            guidBytes[2] = ((byte)(55));
            guidBytes[3] = ((byte)(175));
            guidBytes[4] = ((byte)(32));
            guidBytes[5] = ((byte)(97));
            guidBytes[6] = ((byte)(40));
            guidBytes[7] = ((byte)(78));
            guidBytes[8] = ((byte)(150));
            guidBytes[9] = ((byte)(221));
            guidBytes[10] = ((byte)(99));
            guidBytes[11] = ((byte)(253));
            guidBytes[12] = ((byte)(45));
            guidBytes[13] = ((byte)(194));
            guidBytes[14] = ((byte)(123));
            guidBytes[15] = ((byte)(122));
            guid = new System.Guid(guidBytes);
            // The ComTypes signature turns a failed lookup into an exception. The list is then
            // never created, and m_ConnectionPoint stays null, so the next add tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out connectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(connectionPoint));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_Format(ISectionEvent_FormatEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                // Passing lockTaken lets the finally block call Exit only if the lock was really
                // taken. Locking on this serializes all add and remove calls on this provider, so
                // the list, the count and the connection point change together.
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                // The connection point is looked up lazily on the first subscription, and looked
                // up again after the last removal has released it.
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                ISectionEvent_SinkHelper helper;
                helper = new ISectionEvent_SinkHelper();
                int cookie;
                cookie = 0;
                // Each subscription gets its own sink and its own Advise call. The returned cookie
                // is the only key Unadvise accepts, so it is stored on the helper.
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // The delegate is assigned only after Advise has returned. If Advise throws, the
                // helper is never added to the list. A callback that arrives before this line
                // finds a null delegate, and the sink's null check drops it.
                helper.m_FormatDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_Format(ISectionEvent_FormatEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                // The list is null before the first add and again after the last remove, so a
                // remove at those times does nothing.
                if ((m_aEventSinkHelpers != null))
                {
                    int count;
                    count = m_aEventSinkHelpers.Count;
                    int index;
                    index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            ISectionEvent_SinkHelper helper;
                            helper = ((ISectionEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Only the first helper whose delegate equals the handler is removed,
                            // and the loop stops there, so a handler added twice needs two
                            // removes. Delegate equality compares target and method, so a newly
                            // built delegate for the same method on the same object still matches.
                            // A handler that was never added leaves everything unchanged.
                            if (((helper.m_FormatDelegate != null) 
                                        && helper.m_FormatDelegate.Equals(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count was read before RemoveAt, so count > 1 means other sinks
                                // are still advised and the shared connection point must stay.
                                // When count was 1 the list is now empty. The connection point is
                                // then released and both fields are nulled, so the next add_Format
                                // runs Init again.
                                if ((count > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public ISectionEvent_EventProvider(object source)
        {
            // The cast queries the COM source for IConnectionPointContainer and throws
            // InvalidCastException if it is missing. A wrong source therefore fails here, not on
            // the first subscription.
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(source));
        }

        public void Dispose()
        {
            // Finalize is called directly, and SuppressFinalize then stops the garbage collector
            // from running it a second time.
            ((System.Action)Finalize)();
            System.GC.SuppressFinalize(this);
        }

    }


    /// <summary>
    /// One instance is created per subscription. Only the slot for the event it was added for is
    /// filled, and the other three stay null, so the null checks ignore calls for those events.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute( ((System.Runtime.InteropServices.TypeLibTypeFlags)(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)) )]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class IReportEvent_SinkHelper : IReportEvent
    {
        public IReportEvent_NoDataEventHandler m_NoDataDelegate;
        public IReportEvent_BeforeFormatPageEventHandler m_BeforeFormatPageDelegate;
        public IReportEvent_AfterFormatPageEventHandler m_AfterFormatPageDelegate;
        public IReportEvent_FieldMappingEventHandler m_FieldMappingDelegate;
        public int m_dwCookie;
        /// <summary>
        /// cancel is passed by ref, so a value the handler sets flows back to the engine.
        /// </summary>
        public void NoData(ref bool cancel)
        {
            if ((m_NoDataDelegate != null))
            {
                m_NoDataDelegate.Invoke(ref cancel);
            }
        }

        public void BeforeFormatPage(int pageNumber)
        {
            if ((m_BeforeFormatPageDelegate != null))
            {
                m_BeforeFormatPageDelegate.Invoke(pageNumber);
            }
        }

        public void AfterFormatPage(int pageNumber)
        {
            if ((m_AfterFormatPageDelegate != null))
            {
                m_AfterFormatPageDelegate.Invoke(pageNumber);
            }
        }

        /// <summary>
        /// reportFields and useDefault are passed by ref, so the handler's changes go back to the
        /// engine. databaseFields is input only.
        /// </summary>
        public void FieldMapping(ref object reportFields, object databaseFields, ref bool useDefault)
        {
            if ((m_FieldMappingDelegate != null))
            {
                m_FieldMappingDelegate.Invoke(ref reportFields, databaseFields, ref useDefault);
            }
        }

        internal IReportEvent_SinkHelper()
        {
            m_dwCookie = 0;
            m_NoDataDelegate = null;
            m_BeforeFormatPageDelegate = null;
            m_AfterFormatPageDelegate = null;
            m_FieldMappingDelegate = null;
        }

    }



    internal sealed partial class IReportEvent_EventProvider : IReportEvent_Event, System.IDisposable
    {
        /// <summary>
        /// This is taken from the report source at construction and used only by Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// This one list holds sinks for all four report events. It is null while nothing is
        /// subscribed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// All four report events share this connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
            connectionPoint = null;
            System.Guid guid = default(System.Guid);
            byte[] guidBytes = new byte[16];
            guidBytes[0] = ((byte)(2));
            guidBytes[1] = ((byte)(104));
            guidBytes[2] = ((byte)(55));
            guidBytes[3] = ((byte)(175));
            guidBytes[4] = ((byte)(32));
            guidBytes[5] = ((byte)(97));
            guidBytes[6] = ((byte)(40));
            guidBytes[7] = ((byte)(78));
            guidBytes[8] = ((byte)(150));
            guidBytes[9] = ((byte)(221));
            guidBytes[10] = ((byte)(99));
            guidBytes[11] = ((byte)(253));
            guidBytes[12] = ((byte)(45));
            guidBytes[13] = ((byte)(194));
            guidBytes[14] = ((byte)(123));
            guidBytes[15] = ((byte)(122));
            guid = new System.Guid(guidBytes);
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out connectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(connectionPoint));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Every add_ method advises a separate sink, even for a handler that is already
        /// subscribed. Each later remove_ therefore matches only on its own event's delegate slot.
        /// </summary>
        public void add_NoData(IReportEvent_NoDataEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IReportEvent_SinkHelper helper;
                helper = new IReportEvent_SinkHelper();
                int cookie;
                cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_NoDataDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_NoData(IReportEvent_NoDataEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_aEventSinkHelpers != null))
                {
                    int count;
                    count = m_aEventSinkHelpers.Count;
                    int index;
                    index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            IReportEvent_SinkHelper helper;
                            helper = ((IReportEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((helper.m_NoDataDelegate != null) 
                                        && helper.m_NoDataDelegate.Equals(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // Same rule as in the section provider. All four report events
                                // share one list and one connection point, so it is released only
                                // when the last sink of any kind goes.
                                if ((count > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void add_BeforeFormatPage(IReportEvent_BeforeFormatPageEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IReportEvent_SinkHelper helper;
                helper = new IReportEvent_SinkHelper();
                int cookie;
                cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_BeforeFormatPageDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_BeforeFormatPage(IReportEvent_BeforeFormatPageEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_aEventSinkHelpers != null))
                {
                    int count;
                    count = m_aEventSinkHelpers.Count;
                    int index;
                    index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            IReportEvent_SinkHelper helper;
                            helper = ((IReportEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((helper.m_BeforeFormatPageDelegate != null) 
                                        && helper.m_BeforeFormatPageDelegate.Equals(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count is the size before RemoveAt; above 1 means sinks for this
                                // or other report events remain.
                                if ((count > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void add_AfterFormatPage(IReportEvent_AfterFormatPageEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IReportEvent_SinkHelper helper;
                helper = new IReportEvent_SinkHelper();
                int cookie;
                cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_AfterFormatPageDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_AfterFormatPage(IReportEvent_AfterFormatPageEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_aEventSinkHelpers != null))
                {
                    int count;
                    count = m_aEventSinkHelpers.Count;
                    int index;
                    index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            IReportEvent_SinkHelper helper;
                            helper = ((IReportEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((helper.m_AfterFormatPageDelegate != null) 
                                        && helper.m_AfterFormatPageDelegate.Equals(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The connection point is released only when this was the last
                                // remaining sink.
                                if ((count > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void add_FieldMapping(IReportEvent_FieldMappingEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_ConnectionPoint == null))
                {
                    Init();
                }
                IReportEvent_SinkHelper helper;
                helper = new IReportEvent_SinkHelper();
                int cookie;
                cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FieldMappingDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_FieldMapping(IReportEvent_FieldMappingEventHandler handler)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if ((m_aEventSinkHelpers != null))
                {
                    int count;
                    count = m_aEventSinkHelpers.Count;
                    int index;
                    index = 0;
                    if ((0 < count))
                    {
                        do
                        {
                            IReportEvent_SinkHelper helper;
                            helper = ((IReportEvent_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((helper.m_FieldMappingDelegate != null) 
                                        && helper.m_FieldMappingDelegate.Equals(handler)))
                            {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The connection point is released only when this was the last
                                // remaining sink.
                                if ((count > 1))
                                {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally
            {
                if (__lockTaken) System.Threading.Monitor.Exit(this);
            }
        }

        public IReportEvent_EventProvider(object source)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(source));
        }

        public void Dispose()
        {
            ((System.Action)Finalize)();
            System.GC.SuppressFinalize(this);
        }

    }


    /// <summary>
    /// There is no COM here, so this is a plain class: new makes it, and OpenReport is done in
    /// CRAXDDRT.InterfacesAndReport.cs; the extern InternalCall methods have no engine behind them.
    /// FCanCreate marks the class as creatable.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("2B78E4B8-E7D0-49BF-8F16-CFD6324DB307")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute( ((System.Runtime.InteropServices.TypeLibTypeFlags)(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)) )]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public partial class ApplicationClass : IApplication, Application
    {
        /// <summary>
        /// Optional parameters marshal as VARIANTs (UnmanagedType.Struct). When a C# caller omits
        /// one, Type.Missing is passed in its place.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(288)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern Report OpenReport(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pFileName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object OpenMethod);

        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool CanClose();

        /// <summary>
        /// The DLL and server names go as BSTRs. The database, user and password are optional
        /// VARIANTs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(228)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LogOnServer(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pDllName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pServerName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pDatabaseName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pUserID, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pPassword);

        [System.Runtime.InteropServices.DispIdAttribute(229)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LogOffServer(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pDllName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pServerName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pDatabaseName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pUserID, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pPassword);

        /// <summary>
        /// FRestricted hides this member from macro-level users of the type library. It stays
        /// callable from managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute( ((System.Runtime.InteropServices.TypeLibFuncFlags)(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)) )]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetMorePrintEngineErrorMessages(
            [System.Runtime.InteropServices.InAttribute()] bool bl);

        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetMatchLogOnInfo(
            [System.Runtime.InteropServices.InAttribute()] bool bl);

        [System.Runtime.InteropServices.DispIdAttribute(461)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern Report NewReport();

        [System.Runtime.InteropServices.DispIdAttribute(470)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern short GetVersion();

        /// <summary>
        /// This extends LogOnServer with an optional server type and connection string, also passed
        /// as VARIANTs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(545)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LogOnServerEx(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pDllName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pServerName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pDatabaseName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pUserID, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pPassword, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pServerType, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pConnectionString);

        [System.Runtime.InteropServices.DispIdAttribute(725)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute( ((System.Runtime.InteropServices.TypeLibFuncFlags)(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)) )]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LogOnServerWithPrivateInfo(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pDllName, 
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object privateInfo);

        /// <summary>
        /// Both results come back as VARIANTs, so callers must unbox them to whatever type the
        /// engine supplies.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(733)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute( ((System.Runtime.InteropServices.TypeLibFuncFlags)(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)) )]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool GetLicenseStatus(
            [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] out object pMaxLicenseNumber, 
            [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] out object pLicenseUsed);

        [System.Runtime.InteropServices.DispIdAttribute(790)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute( ((System.Runtime.InteropServices.TypeLibFuncFlags)(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)) )]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetLicenseKeycode(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pKeycode);
    }


    [System.Runtime.InteropServices.GuidAttribute("2B78E493-E7D0-49BF-8F16-CFD6324DB307")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AreaClass : IArea, Area, IDArea
    {
        [System.Runtime.InteropServices.DispIdAttribute(704)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetParentIDField(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object ParentIDField);

        [System.Runtime.InteropServices.DispIdAttribute(705)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetInstanceIDField(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object InstanceIDField);

        /// <summary>
        /// The getter and setter share DispId 722, which makes them the get and put of one COM
        /// property. SpecialName marks them as accessors.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(722)]
        [System.Runtime.CompilerServices.SpecialNameAttribute()]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object get_SpecifiedGroups();

        /// <summary>
        /// The group array is passed by ref as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(722)]
        [System.Runtime.CompilerServices.SpecialNameAttribute()]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void set_SpecifiedGroups(
            [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pSpecifedGroupArray);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void showHideArea();
    }


    [System.Runtime.InteropServices.GuidAttribute("2B78E491-E7D0-49BF-8F16-CFD6324DB307")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AreasClass : IAreas, Areas, System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM enumerator ID. The custom marshaler wraps the returned
        /// enumerator as an IEnumerator, so foreach works on this collection.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }


    /// <summary>
    /// The enum GUIDs tie these types to the type library. The engine receives the numeric values,
    /// not the names, so values must not change.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("AF376766-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRAlignment
    {
        crDefaultAlign = 0,

        crLeftAlign = 1,

        crHorCenterAlign = 2,

        crRightAlign = 3,

        crJustified = 4,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376778-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRAmPmType
    {
        crAmPmBefore = 0,

        crAmPmAfter = 1,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376760-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRAreaKind
    {
        /// <summary>
        /// Numbering starts at 1 and skips 6. The values go to the engine as they are, so members
        /// must not be renumbered. default(CRAreaKind) is 0, which is not a named member.
        /// </summary>
        crReportHeader = 1,

        crPageHeader = 2,

        crGroupHeader = 3,

        crDetail = 4,

        crGroupFooter = 5,

        crPageFooter = 7,

        crReportFooter = 8,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF37679B-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRBarSize
    {
        crMinimumBarSize = 0,

        crSmallBarSize = 1,

        crAverageBarSize = 2,

        crLargeBarSize = 3,

        crMaximumBarSize = 4,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF3767AF-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRBindingMatchType
    {
        crBMTName = 0,

        crBMTNameAndValue = 1,
    }


    /// <summary>
    /// This enum has no GUID. Its single value, 20, is what the engine receives.
    /// </summary>
    public enum CRBooleanFieldFormatConditionFormulaType
    {
        crOutputFormatConditionFormulaType = 20,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376770-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRBooleanOutputType
    {
        crTrueOrFalse = 0,

        crTOrF = 1,

        crYesOrNo = 2,

        crYOrN = 3,

        crOneOrZero = 4,
    }


    /// <summary>
    /// Values run from 40 to 48 and do not overlap the other condition-formula enums.
    /// </summary>
    public enum CRBorderConditionFormulaType
    {
        crLeftLineStyleConditionFormulaType = 40,

        crRightLineStyleConditionFormulaType = 41,

        crTopLineStyleConditionFormulaType = 42,

        crBottomLineStyleConditionFormulaType = 43,

        crHasDropShadowConditionFormulaType = 44,

        crBackgroundColorConditionFormulaType = 45,

        crBorderColorConditionFormulaType = 46,

        crTightHorizontalConditionFormulaType = 47,

        crTightVerticalConditionFormulaType = 48,
    }


    /// <summary>
    /// This enum is restricted in the type library, like the change-object enum below.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("2B78E3B0-E7D0-49BF-8F16-CFD6324DB307")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute( ((System.Runtime.InteropServices.TypeLibTypeFlags)(System.Runtime.InteropServices.TypeLibTypeFlags.FRestricted)) )]
    public enum CRChangeFontStyle
    {
        crFontStyleBold = 0,

        crFontStyleItalic = 1,

        crFontStyleUnderline = 2,
    }


    [System.Runtime.InteropServices.GuidAttribute("2B78E3B3-E7D0-49BF-8F16-CFD6324DB307")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute( ((System.Runtime.InteropServices.TypeLibTypeFlags)(System.Runtime.InteropServices.TypeLibTypeFlags.FRestricted)) )]
    public enum CRChangeObjectType
    {
        crMoveReportObject = 0,

        crResizeReportObject = 1,
    }


    /// <summary>
    /// Values start at 80, apart from the 20 and 40 ranges above.
    /// </summary>
    public enum CRCommonFieldFormatConditionFormulaType
    {
        crSuppressIfDuplicatedConditionFormulaType = 80,

        crUseSystemDefaultConditionFormulaType = 81,
    }


    [System.Runtime.InteropServices.GuidAttribute("0BAC577F-44C9-11D1-ABEC-00A0C9274B91")]
    public enum CRConvertDateTimeType
    {
        crConvertDateTimeToString = 0,

        crConvertDateTimeToDate = 1,

        crKeepDateTimeType = 2,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF37676F-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRCurrencyPositionType
    {
        crLeadingCurrencyInsideNegative = 0,

        crLeadingCurrencyOutsideNegative = 1,

        crTrailingCurrencyInsideNegative = 2,

        crTrailingCurrencyOutsideNegative = 3,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF37676E-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRCurrencySymbolType
    {
        crCSTNoSymbol = 0,

        crCSTFixedSymbol = 1,

        crCSTFloatingSymbol = 2,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376792-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRDatabaseType
    {
        /// <summary>
        /// No member is zero, so default(CRDatabaseType) is not a named value. Set it explicitly.
        /// </summary>
        crStandardDatabase = 1,

        crSQLDatabase = 2,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376795-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRDateCalendarType
    {
        /// <summary>
        /// The calendars start at 1, so a zero-initialized CRDateCalendarType matches no member.
        /// </summary>
        crGregorianCalendar = 1,

        crGregorianUSCalendar = 2,

        crJapaneseCalendar = 3,

        crTaiwaneseCalendar = 4,

        crKoreanCalendar = 5,

        crHijriCalendar = 6,

        crThaiCalendar = 7,

        crHebrewCalendar = 8,

        crGregorianMEFrenchCalendar = 9,

        crGregorianArabicCalendar = 10,

        crGregorianXlitEnglishCalendar = 11,

        crGregorianXlitFrenchCalendar = 12,
    }


    [System.Runtime.InteropServices.GuidAttribute("AF376794-6120-4E28-96DD-63FD2DC27B7A")]
    public enum CRDateEraType
    {
        crShortEra = 0,

        crLongEra = 1,

        crNoEra = 2,
    }


}

#pragma warning restore 1591

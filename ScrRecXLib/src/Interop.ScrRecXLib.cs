/*
 * Declares a .NET view of a native COM object with settings properties, codec and audio-device
 * lookups, start, stop and pause calls, and five events. FMScrRecClass is a runtime-implemented
 * coclass: its extern members have no .NET bodies and the runtime routes each call through
 * IFMScrRec to the native object. FMScrRec is the type code creates with new, because its CoClass
 * attribute points at FMScrRecClass. Events run the other way: the native object calls
 * _IFMScrRecEvents methods on a _IFMScrRecEvents_SinkHelper, which forwards each call to one .NET
 * delegate. _IFMScrRecEvents_EventProvider links the two by turning every event add into a
 * connection-point Advise with its own sink and cookie, and every remove into an Unadvise. It
 * finds the connection point lazily on the first add and releases it when the last handler goes or
 * on Dispose.
 */
namespace ScrRecXLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The source interface name is given as a double-null-terminated list. That is the format
    /// ComSourceInterfaces expects for one or more event interfaces.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("ScrRecXLib._IFMScrRecEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport, Guid("79E2D3F4-BB89-4240-8A6E-E412C119D9F9")]
    public class FMScrRecClass : IFMScrRec, FMScrRec, _IFMScrRecEvents_Event
    {
        /// <summary>
        /// Each member of this class is extern with InternalCall and MethodCodeType.Runtime, so
        /// none has a .NET body; the runtime forwards the call to the native object through
        /// IFMScrRec. The DispId on each member equals the one on the IFMScrRec member, so
        /// late-bound and early-bound callers reach the same native member.
        /// </summary>
        [DispId(1)]
        public extern virtual string VersionString
        {
            // BStr marshaling turns the native string into a .NET string and frees the native copy
            // after the call; a null BSTR arrives as null.
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get;
        }
        /// <summary>
        /// level goes to the native object as a plain 32-bit int, and nothing on the .NET side
        /// checks its range.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void SetTraceLevel(int level);
        /// <summary>
        /// addr is a 64-bit unsigned value, so it is passed at full width even in a 32-bit process.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void SetWatermarkAddr(ulong addr);
        /// <summary>
        /// These calls take and return nothing; a failure reaches .NET only as an exception built
        /// from the failing HRESULT the native call returns.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void LoadCodecs();
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void FreeCodecs();
        /// <summary>
        /// There is no setter, so assigning this property is a compile error rather than a native
        /// call.
        /// </summary>
        [DispId(6)]
        public extern virtual uint VideoCodecCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] get;
        }
        [DispId(7)]
        public extern virtual uint AudioCodecCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] get;
        }
        /// <summary>
        /// index is an int while VideoCodecCount is a uint, so a loop over the codecs must cast one
        /// side. Loop with i &lt; count: with a count of 0, writing count - 1 in uint gives
        /// uint.MaxValue, not -1.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetVideoCodecNameByIndex([In] int index);
        /// <summary>
        /// Same contract as the video lookup, read against AudioCodecCount instead.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetAudioCodecNameByIndex([In] int index);
        /// <summary>
        /// Reverse lookup of GetVideoCodecNameByIndex; the value returned for a name that is not
        /// found is decided by the native object, not here.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual int GetVideoCodecIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual int GetAudioCodecIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// A property with a getter and a setter makes two native calls, one per accessor; reading
        /// it right after writing it makes a second round trip.
        /// </summary>
        [DispId(12)]
        public extern virtual string VideoCodecName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get;
            // The setter marshals the .NET string into a new BSTR that lasts for the duration of
            // the call.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(13)]
        public extern virtual string AudioCodecName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// Exposed as an opaque string; this wrapper neither parses nor checks its contents in
        /// either direction.
        /// </summary>
        [DispId(14)]
        public extern virtual string VideoCodecData
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(15)]
        public extern virtual string AudioCodecData
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// hWnd is a 32-bit int aliased to stdole.OLE_HANDLE, so a window handle held as an IntPtr
        /// must be converted with ToInt32 first, which throws OverflowException if the value does
        /// not fit in 32 bits.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void ConfigureVideoCodec([In] int index, [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        /// <summary>
        /// Takes the same two arguments as ConfigureVideoCodec, with the index read against the
        /// audio codec list.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void ConfigureAudioCodec([In] int index, [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        /// <summary>
        /// Passed through as a string; the wrapper does not check the path or whether it exists.
        /// </summary>
        [DispId(18)]
        public extern virtual string VideoFile
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// Any uint value passes through unchanged; which values are accepted is decided natively.
        /// </summary>
        [DispId(19)]
        public extern virtual uint VideoFormat
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)] [param: In] set;
        }
        /// <summary>
        /// The four edges are four separate properties, so setting a rectangle takes four calls,
        /// and the native object sees the edges change one at a time.
        /// </summary>
        [DispId(20)]
        public extern virtual int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] [param: In] set;
        }
        [DispId(21)]
        public extern virtual int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] [param: In] set;
        }
        [DispId(22)]
        public extern virtual int Right
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)] [param: In] set;
        }
        [DispId(23)]
        public extern virtual int Bottom
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)] [param: In] set;
        }
        /// <summary>
        /// Passed through as a uint with no mapping on the .NET side.
        /// </summary>
        [DispId(24)]
        public extern virtual uint Alignment
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)] [param: In] set;
        }
        /// <summary>
        /// The value set here is separate from the double returned by GetRealFPS.
        /// </summary>
        [DispId(25)]
        public extern virtual double FramesPerSecond
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)] [param: In] set;
        }
        /// <summary>
        /// A uint, so a negative value cannot be expressed from .NET.
        /// </summary>
        [DispId(26)]
        public extern virtual uint KeyFrameInterval
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)] [param: In] set;
        }
        /// <summary>
        /// Typed as int, not bool, so callers pass integers; this wrapper maps nothing to or from
        /// bool, and the same holds for the other int switches below.
        /// </summary>
        [DispId(27)]
        public extern virtual int RecordCursor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)] [param: In] set;
        }
        [DispId(28)]
        public extern virtual int HighlightCursor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)] [param: In] set;
        }
        /// <summary>
        /// Passed as a single uint with no conversion or unpacking by the wrapper.
        /// </summary>
        [DispId(29)]
        public extern virtual uint HighlightColor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)] [param: In] set;
        }
        [DispId(30)]
        public extern virtual int FlashingBorder
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)] [param: In] set;
        }
        [DispId(31)]
        public extern virtual int CaptureLayeredWindows
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)] [param: In] set;
        }
        [DispId(32)]
        public extern virtual int FollowMouse
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)] [param: In] set;
        }
        [DispId(33)]
        public extern virtual int RecordAudio
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)] [param: In] set;
        }
        /// <summary>
        /// A uint passed through unchanged; the range is enforced, if at all, by the native side.
        /// </summary>
        [DispId(34)]
        public extern virtual uint WMQuality
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)] [param: In] set;
        }
        /// <summary>
        /// A string in both directions, marshaled as a BSTR like the other string properties.
        /// </summary>
        [DispId(35)]
        public extern virtual string WMCustomProfile
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// AudioDeviceName and AudioInputName are plain strings; the index lookups below give the
        /// names the native side reports.
        /// </summary>
        [DispId(36)]
        public extern virtual string AudioDeviceName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(37)]
        public extern virtual string AudioInputName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// EnumAudioDevices fills the device list that the device and input lookups read.
        /// FreeAudioDevices releases it.
        /// </summary>
        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void EnumAudioDevices();
        /// <summary>
        /// Takes no arguments; after it, the device count and the name lookups reflect whatever
        /// EnumAudioDevices last filled.
        /// </summary>
        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void FreeAudioDevices();
        /// <summary>
        /// Read-only uint; like the codec counts, it must be cast before being compared with the
        /// int device indexes.
        /// </summary>
        [DispId(48)]
        public extern virtual uint AudioDeviceCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(48)] get;
        }
        /// <summary>
        /// Returns an int for one device, unlike AudioDeviceCount, which is a uint; iDevice is read
        /// against AudioDeviceCount.
        /// </summary>
        [DispId(49)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual int GetAudioInputCount([In] int iDevice);
        /// <summary>
        /// iDevice runs from 0 to AudioDeviceCount - 1; the returned BSTR becomes a .NET string.
        /// </summary>
        [DispId(50)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetAudioDeviceNameByIndex([In] int iDevice);
        /// <summary>
        /// Reverse of GetAudioDeviceNameByIndex; the result for an unknown name comes from the
        /// native object.
        /// </summary>
        [DispId(51)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual int GetAudioDeviceIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// iInput indexes within device iDevice. GetAudioInputCount gives the count for that
        /// device.
        /// </summary>
        [DispId(52)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetAudioInputNameByIndex([In] int iDevice, [In] int iInput);
        /// <summary>
        /// delay is passed straight to the native recorder. Its unit and any range limit are set
        /// there.
        /// </summary>
        [DispId(53)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void Start([In] int delay);
        /// <summary>
        /// Stop, Pause and Start take no callback; completion and errors are reported through the
        /// events declared at the end of this class.
        /// </summary>
        [DispId(54)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void Stop();
        [DispId(55)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void Pause();
        /// <summary>
        /// Returns a double on its own, independent of the FramesPerSecond property.
        /// </summary>
        [DispId(56)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual double GetRealFPS();
        /// <summary>
        /// The edges come back through the four out parameters; copying them into Left, Top, Right
        /// and Bottom, if wanted, takes four more property sets.
        /// </summary>
        [DispId(57)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void SelectRectangle(out int pLeft, out int pTop, out int pRight, out int pBottom);
        /// <summary>
        /// Same out-parameter shape as SelectRectangle, so the two results can be handled by the
        /// same caller code.
        /// </summary>
        [DispId(58)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void SelectWindow(out int pLeft, out int pTop, out int pRight, out int pBottom);
        /// <summary>
        /// An int whose unit is set by the native object; the wrapper does no conversion.
        /// </summary>
        [DispId(59)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual int GetElapsedTime();
        /// <summary>
        /// Takes and returns nothing, and keeps DispId 63 like its IFMScrRec counterpart.
        /// </summary>
        [DispId(63)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public extern virtual void Dummy();
        /// <summary>
        /// These extern events are implemented by the runtime through the ComEventInterface
        /// attribute on _IFMScrRecEvents_Event, which sends each add and remove to an
        /// _IFMScrRecEvents_EventProvider for this object.
        /// </summary>
        public extern virtual event _IFMScrRecEvents_RecordingErrorEventHandler RecordingError;
        /// <summary>
        /// Each handler added here gets its own sink and Advise cookie in the provider, so adding
        /// two handlers makes two native connections.
        /// </summary>
        public extern virtual event _IFMScrRecEvents_RecordingCompleteEventHandler RecordingComplete;
        public extern virtual event _IFMScrRecEvents_EncodingErrorEventHandler EncodingError;
        public extern virtual event _IFMScrRecEvents_EncodingCompleteEventHandler EncodingComplete;
        /// <summary>
        /// Receives the percent value exactly as the sink helper forwards it.
        /// </summary>
        public extern virtual event _IFMScrRecEvents_EncodingProgressEventHandler EncodingProgress;
    }

    /// <summary>
    /// Dual interface. Member order and DispIds must match the native vtable and the IDispatch ids.
    /// Reordering members breaks calls at run time.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), ComImport, Guid("DDA5FD70-9416-40A9-8DAC-94F778ADCF62")]
    public interface IFMScrRec
    {
        /// <summary>
        /// IUnknown and IDispatch take vtable slots 0 to 6, so the VersionString getter is slot 7
        /// and SetTraceLevel slot 8; each later member follows in declaration order.
        /// </summary>
        [DispId(1)]
        string VersionString
        {
            // A getter-only property takes one slot, so VersionString uses only slot 7.
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get;
        }
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetTraceLevel(int level);
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetWatermarkAddr(ulong addr);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LoadCodecs();
        /// <summary>
        /// Attribute order on a member does not matter; only the DispId value and the member's
        /// position count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        void FreeCodecs();
        [DispId(6)]
        uint VideoCodecCount
        {
            // VideoCodecCount and AudioCodecCount each take one slot, since they have only
            // getters.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] get;
        }
        [DispId(7)]
        uint AudioCodecCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] get;
        }
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetVideoCodecNameByIndex([In] int index);
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAudioCodecNameByIndex([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        int GetVideoCodecIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetAudioCodecIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// A property with both accessors takes two consecutive slots, getter first, matching the
        /// accessor order written here.
        /// </summary>
        [DispId(12)]
        string VideoCodecName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(13)]
        string AudioCodecName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(14)]
        string VideoCodecData
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(15)]
        string AudioCodecData
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ConfigureVideoCodec([In] int index, [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ConfigureAudioCodec([In] int index, [ComAliasName("stdole.OLE_HANDLE")] int hWnd);
        [DispId(18)]
        string VideoFile
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(18)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// Same uint contract as the class member: values pass through unchanged.
        /// </summary>
        [DispId(19)]
        uint VideoFormat
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19)] [param: In] set;
        }
        /// <summary>
        /// The four edges take eight consecutive slots, a getter and a setter for each edge in the
        /// order Left, Top, Right, Bottom.
        /// </summary>
        [DispId(20)]
        int Left
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20)] [param: In] set;
        }
        [DispId(21)]
        int Top
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(21)] [param: In] set;
        }
        [DispId(22)]
        int Right
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)] [param: In] set;
        }
        [DispId(23)]
        int Bottom
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(23)] [param: In] set;
        }
        [DispId(24)]
        uint Alignment
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(24)] [param: In] set;
        }
        [DispId(25)]
        double FramesPerSecond
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(25)] [param: In] set;
        }
        [DispId(26)]
        uint KeyFrameInterval
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(26)] [param: In] set;
        }
        [DispId(27)]
        int RecordCursor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(27)] [param: In] set;
        }
        [DispId(28)]
        int HighlightCursor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(28)] [param: In] set;
        }
        [DispId(29)]
        uint HighlightColor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(29)] [param: In] set;
        }
        [DispId(30)]
        int FlashingBorder
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)] [param: In] set;
        }
        [DispId(31)]
        int CaptureLayeredWindows
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(31)] [param: In] set;
        }
        [DispId(32)]
        int FollowMouse
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(32)] [param: In] set;
        }
        [DispId(33)]
        int RecordAudio
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(33)] [param: In] set;
        }
        [DispId(34)]
        uint WMQuality
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(34)] [param: In] set;
        }
        [DispId(35)]
        string WMCustomProfile
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(35)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(36)]
        string AudioDeviceName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(36)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        [DispId(37)]
        string AudioInputName
        {
            [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37)] get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(37)] [param: In, MarshalAs(UnmanagedType.BStr)] set;
        }
        /// <summary>
        /// EnumAudioDevices takes the slot right after the AudioInputName setter even though its
        /// DispId jumps from 37 to 46; slot position and DispId are independent, and the DispIds
        /// must keep their values because late-bound callers use them.
        /// </summary>
        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnumAudioDevices();
        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FreeAudioDevices();
        [DispId(48)]
        uint AudioDeviceCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(48)] get;
        }
        /// <summary>
        /// Attribute order here differs from the class member; the DispId value 49 is what must
        /// match.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(49)]
        int GetAudioInputCount([In] int iDevice);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(50)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetAudioDeviceNameByIndex([In] int iDevice);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(51)]
        int GetAudioDeviceIndexByName([In, MarshalAs(UnmanagedType.BStr)] string name);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(52)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAudioInputNameByIndex([In] int iDevice, [In] int iInput);
        /// <summary>
        /// delay goes to the native side unchanged, as on the class member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(53)]
        void Start([In] int delay);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(54)]
        void Stop();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(55)]
        void Pause();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(56)]
        double GetRealFPS();
        /// <summary>
        /// The out parameters map to native pointers to int; the caller does not pass initial
        /// values.
        /// </summary>
        [DispId(57)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SelectRectangle(out int pLeft, out int pTop, out int pRight, out int pBottom);
        [DispId(58)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SelectWindow(out int pLeft, out int pTop, out int pRight, out int pBottom);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(59)]
        int GetElapsedTime();
        /// <summary>
        /// The last slot of the interface; the DispIds jump from 59 to 63 just before it, and that
        /// value must stay as it is.
        /// </summary>
        [DispId(63)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Dummy();
    }

    /// <summary>
    /// It carries the same Guid as IFMScrRec, and CoClass names FMScrRecClass, so new FMScrRec() in
    /// C# creates an FMScrRecClass; the result exposes both the native methods and the five events.
    /// </summary>
    [ComImport, Guid("DDA5FD70-9416-40A9-8DAC-94F778ADCF62"), CoClass(typeof(FMScrRecClass))]
    public interface FMScrRec : IFMScrRec, _IFMScrRecEvents_Event
    {
    }

    /// <summary>
    /// ComEventInterface names the source interface and the provider type; the runtime builds an
    /// _IFMScrRecEvents_EventProvider for the object when a handler is first added, and routes
    /// every add and remove through it.
    /// </summary>
    [ComEventInterface(typeof(_IFMScrRecEvents), typeof(_IFMScrRecEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface _IFMScrRecEvents_Event
    {
        /// <summary>
        /// Each event here has a matching add_ and remove_ pair on the provider, reached through
        /// its explicit interface implementation.
        /// </summary>
        event _IFMScrRecEvents_RecordingErrorEventHandler RecordingError;
        event _IFMScrRecEvents_RecordingCompleteEventHandler RecordingComplete;
        event _IFMScrRecEvents_EncodingErrorEventHandler EncodingError;
        event _IFMScrRecEvents_EncodingCompleteEventHandler EncodingComplete;
        event _IFMScrRecEvents_EncodingProgressEventHandler EncodingProgress;
    }

    /// <summary>
    /// duration arrives as an int from the native side and is handed on unchanged.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IFMScrRecEvents_EncodingCompleteEventHandler([In] int duration);

    /// <summary>
    /// Two codes, passed in the same order as the native call gives them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IFMScrRecEvents_EncodingErrorEventHandler([In] int lEventCode, [In] int lErrorCode);

    /// <summary>
    /// Receives the percent value the sink helper forwards, with no scaling.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IFMScrRecEvents_EncodingProgressEventHandler([In] int percent);

    /// <summary>
    /// RecordingComplete and RecordingError carry no [In] attribute, unlike the encoding events.
    /// For int values passed by value, marshaling is the same either way.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IFMScrRecEvents_RecordingCompleteEventHandler(int duration);

    /// <summary>
    /// Same two-code shape as the encoding error handler, without [In].
    /// </summary>
    [ComVisible(false)]
    public delegate void _IFMScrRecEvents_RecordingErrorEventHandler(int lEventCode, int lErrorCode);

    /// <summary>
    /// The dispatch-only event interface. DispIds 1 to 5 are the ids the native side raises, and
    /// they must match for the sink methods to be reached.
    /// </summary>
    [ComImport, Guid("9FB2C255-6E4B-4FC6-AB04-E69146D6E307"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface _IFMScrRecEvents
    {
        /// <summary>
        /// The native side reaches these methods by DispId through IDispatch, so renaming a method
        /// does not affect delivery.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecordingError(int lEventCode, int lErrorCode);
        /// <summary>
        /// Only the DispId ties this method to the native RecordingComplete call; parameter names
        /// play no part.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void RecordingComplete(int duration);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void EncodingError([In] int lEventCode, [In] int lErrorCode);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EncodingComplete([In] int duration);
        /// <summary>
        /// Last of the five ids; a sixth native event would need its own method, delegate and
        /// provider pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        void EncodingProgress([In] int percent);
    }

    /// <summary>
    /// The COM sink passed to Advise. The native object calls these methods when it raises events,
    /// and each call is forwarded to whichever delegate is set.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class _IFMScrRecEvents_SinkHelper : _IFMScrRecEvents
    {
        /// <summary>
        /// Public fields rather than events, so the provider writes them directly; in a helper
        /// built by the provider, only one of the five is non-null.
        /// </summary>
        public _IFMScrRecEvents_RecordingErrorEventHandler m_RecordingErrorDelegate;
        public _IFMScrRecEvents_RecordingCompleteEventHandler m_RecordingCompleteDelegate;
        public _IFMScrRecEvents_EncodingErrorEventHandler m_EncodingErrorDelegate;
        public _IFMScrRecEvents_EncodingCompleteEventHandler m_EncodingCompleteDelegate;
        public _IFMScrRecEvents_EncodingProgressEventHandler m_EncodingProgressDelegate;
        /// <summary>
        /// The cookie returned by Advise for this sink. It stays 0 until Advise succeeds.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Raised by the native side with an event code and an error code. They are passed through
        /// unchanged.
        /// </summary>
        public void RecordingError(int lEventCode, int lErrorCode)
        {
            // The delegate is copied into no local. A handler removed on another thread between
            // this check and the call could leave a null field here.
            if (this.m_RecordingErrorDelegate != null)
            {
                // The handler runs on whatever thread the native side uses to call the sink; any
                // exception it throws goes back into the native call.
                this.m_RecordingErrorDelegate(lEventCode, lErrorCode);
            }
        }

        /// <summary>
        /// Same guard-and-forward pattern as RecordingError; with no delegate set, the call returns
        /// normally and the native side sees success.
        /// </summary>
        public void RecordingComplete(int duration)
        {
            if (this.m_RecordingCompleteDelegate != null)
            {
                // duration is forwarded without conversion.
                this.m_RecordingCompleteDelegate(duration);
            }
        }

        /// <summary>
        /// Helpers subscribed for other events leave this field null, so the call does nothing for
        /// them.
        /// </summary>
        public void EncodingError(int lEventCode, int lErrorCode)
        {
            if (this.m_EncodingErrorDelegate != null)
            {
                // Both codes are forwarded in the order received.
                this.m_EncodingErrorDelegate(lEventCode, lErrorCode);
            }
        }

        /// <summary>
        /// Same pattern as RecordingComplete, reading the EncodingComplete field.
        /// </summary>
        public void EncodingComplete(int duration)
        {
            if (this.m_EncodingCompleteDelegate != null)
            {
                this.m_EncodingCompleteDelegate(duration);
            }
        }

        /// <summary>
        /// Percent is passed through as received. Nothing here limits it to 0..100.
        /// </summary>
        public void EncodingProgress(int percent)
        {
            if (this.m_EncodingProgressDelegate != null)
            {
                // Called once per progress report the native side sends; each helper subscribed
                // for this event forwards it separately.
                this.m_EncodingProgressDelegate(percent);
            }
        }

        /// <summary>
        /// Internal, so only the event provider creates sinks. The provider fills in the cookie and
        /// exactly one delegate afterwards.
        /// </summary>
        internal _IFMScrRecEvents_SinkHelper()
        {
            // These assignments set the same values the fields already start with; a new helper
            // forwards nothing until the provider sets one delegate.
            this.m_dwCookie = 0;
            this.m_RecordingErrorDelegate = null;
            this.m_RecordingCompleteDelegate = null;
            this.m_EncodingErrorDelegate = null;
            this.m_EncodingCompleteDelegate = null;
            this.m_EncodingProgressDelegate = null;
        }
    }

    /// <summary>
    /// Turns .NET event add and remove calls into COM connection-point Advise and Unadvise calls on
    /// the recorder. Every handler gets its own sink helper and cookie.
    /// </summary>
    internal sealed class _IFMScrRecEvents_EventProvider : _IFMScrRecEvents_Event, System.IDisposable
    {
        /// <summary>
        /// The object given to the constructor, kept for the whole life of the provider; Init asks
        /// it again for the connection point each time one is needed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Non-generic list of _IFMScrRecEvents_SinkHelper, one entry per live subscription to any
        /// of the five events; it is null exactly when m_ConnectionPoint is null, since every path
        /// sets or clears the two together.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Set by Init and cleared when the last helper is removed or on Dispose.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Each explicit interface event forwards to the public add_ or remove_ method, so the same
        /// locked logic runs however the event is reached.
        /// </summary>
        event _IFMScrRecEvents_RecordingErrorEventHandler _IFMScrRecEvents_Event.RecordingError { add { add_RecordingError(value); } remove { remove_RecordingError(value); } }
        event _IFMScrRecEvents_RecordingCompleteEventHandler _IFMScrRecEvents_Event.RecordingComplete { add { add_RecordingComplete(value); } remove { remove_RecordingComplete(value); } }
        event _IFMScrRecEvents_EncodingErrorEventHandler _IFMScrRecEvents_Event.EncodingError { add { add_EncodingError(value); } remove { remove_EncodingError(value); } }
        event _IFMScrRecEvents_EncodingCompleteEventHandler _IFMScrRecEvents_Event.EncodingComplete { add { add_EncodingComplete(value); } remove { remove_EncodingComplete(value); } }
        event _IFMScrRecEvents_EncodingProgressEventHandler _IFMScrRecEvents_Event.EncodingProgress { add { add_EncodingProgress(value); } remove { remove_EncodingProgress(value); } }

        /// <summary>
        /// Looks up the connection point for the event interface in the container given to the
        /// constructor, then starts an empty list of sink helpers.
        /// </summary>
        private void Init()
        {
            // Starts as null because it is an out argument of FindConnectionPoint.
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The GUID comes from the Guid attribute on _IFMScrRecEvents, so the lookup asks for
            // exactly the event interface the sink helpers implement.
            Guid g = typeof(_IFMScrRecEvents).GUID;
            // FindConnectionPoint throws if the object does not support that interface as an event
            // source. In that case m_ConnectionPoint stays null and the list is not created.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            // Assigned only after FindConnectionPoint has returned, so a throwing lookup leaves
            // both fields null and the next add tries again.
            this.m_ConnectionPoint = pCP;
            // A fresh list each time Init runs; the previous one was dropped when the last helper
            // left or on Dispose.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Example: with no handlers, the first call runs Init, Advise returns some cookie c1, and
        /// the list holds one helper; a second call for another handler skips Init, gets its own
        /// cookie c2, and the list holds two helpers.
        /// </summary>
        public void add_RecordingError(_IFMScrRecEvents_RecordingErrorEventHandler value)
        {
            // Add and remove lock on the provider itself, so the Init check, Advise and list
            // update happen as one step for each caller.
            lock (this)
            {
                // Init runs lazily on the first subscription, and again after the last handler was
                // removed. This keeps the connection point and the helper list non-null from here
                // on.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // One sink helper per subscribed delegate. Only the delegate field for this event
                // is set, so the helper forwards only this event and ignores the other four.
                _IFMScrRecEvents_SinkHelper helper = new _IFMScrRecEvents_SinkHelper();
                // Given a starting value only as a local; Advise writes the real cookie through
                // the out parameter.
                int pdwCookie = 0;
                // Advise must succeed before the helper is stored. If it throws, nothing is added
                // to the list and the cookie stays 0.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                // The cookie is the only key Unadvise accepts. Each helper keeps its own cookie
                // because every handler gets its own connection.
                helper.m_dwCookie = pdwCookie;
                helper.m_RecordingErrorDelegate = value;
                // Appended at the end, so helpers stay in subscription order, and the remove
                // methods find the earliest matching helper first.
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Example: the list holds helpers for handlers A and B of this event, and value equals B.
        /// Index 0 is checked, A does not match; index 1 matches, so that helper is removed and its
        /// cookie unadvised; count was 2, so the connection point stays.
        /// </summary>
        public void remove_RecordingError(_IFMScrRecEvents_RecordingErrorEventHandler value)
        {
            lock (this)
            {
                // The list is null before the first add, and again after the last helper is
                // removed. In both cases a remove is a quiet no-op.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is read once and not refreshed; the loop stops right after its single
                    // RemoveAt, so the old count is never used to index the shortened list.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    // An empty list skips the loop. Without this check, the first indexer read at
                    // index 0 would throw.
                    if (0 < count)
                    {
                        while (true)
                        {
                            // The list is shared by all five events, so the helper at index may
                            // belong to another event; its field for this event is then null and
                            // the check below skips it.
                            _IFMScrRecEvents_SinkHelper helper = (_IFMScrRecEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                            // Matching uses Delegate.Equals, so the same target and method
                            // subscribed twice leaves two helpers. Each remove call takes out only
                            // the first match and then stops, so it must be called once per add.
                            if ((helper.m_RecordingErrorDelegate != null) && helper.m_RecordingErrorDelegate.Equals(value))
                            {
                                // The helper leaves the list before Unadvise runs. If Unadvise
                                // throws, the list no longer holds the helper, but the native
                                // source may still hold its cookie.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Uses the cookie stored by the add call for this helper; after
                                // it, this helper is no longer among the connection point's
                                // advised sinks.
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The count was taken before RemoveAt, so "count <= 1" means this
                                // was the last helper. Only then is the connection point released
                                // and both fields cleared, so the next add_* call runs Init again
                                // and gets a fresh connection point.
                                if (count <= 1)
                                {
                                    // ReleaseComObject drops the runtime wrapper's reference to
                                    // the connection point; the recorder object held in
                                    // m_ConnectionPointContainer is not released here.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    // Because the list mixes all five events, count counts them
                                    // all: removing the last RecordingError handler keeps the
                                    // connection point while any other event still has a helper.
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, so one call removes at most one
                                // subscription.
                                break;
                            }
                            // No match at this index: move on and stop once every one of the count
                            // helpers has been checked.
                            index++;
                            if (index >= count)
                            {
                                // No helper matched, so removing a handler that was never added
                                // leaves the list and the connection point unchanged.
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_RecordingError, storing value in the RecordingComplete field of the
        /// new helper.
        /// </summary>
        public void add_RecordingComplete(_IFMScrRecEvents_RecordingCompleteEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IFMScrRecEvents_SinkHelper helper = new _IFMScrRecEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                // Only this field is set, so the helper forwards RecordingComplete and ignores the
                // other four events.
                helper.m_RecordingCompleteDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search as remove_RecordingError, matching on the RecordingComplete field and
        /// removing at most one helper.
        /// </summary>
        public void remove_RecordingComplete(_IFMScrRecEvents_RecordingCompleteEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        while (true)
                        {
                            _IFMScrRecEvents_SinkHelper helper = (_IFMScrRecEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                            if ((helper.m_RecordingCompleteDelegate != null) && helper.m_RecordingCompleteDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count covers the helpers of every event, so this branch runs
                                // only when this helper was the last one in the list.
                                if (count <= 1)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as the other add methods; each call adds one helper and one native
        /// connection.
        /// </summary>
        public void add_EncodingError(_IFMScrRecEvents_EncodingErrorEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IFMScrRecEvents_SinkHelper helper = new _IFMScrRecEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_EncodingErrorDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search-and-remove logic, matching on the EncodingError field.
        /// </summary>
        public void remove_EncodingError(_IFMScrRecEvents_EncodingErrorEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        while (true)
                        {
                            _IFMScrRecEvents_SinkHelper helper = (_IFMScrRecEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                            if ((helper.m_EncodingErrorDelegate != null) && helper.m_EncodingErrorDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as the other add methods, with value stored in the EncodingComplete field.
        /// </summary>
        public void add_EncodingComplete(_IFMScrRecEvents_EncodingCompleteEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IFMScrRecEvents_SinkHelper helper = new _IFMScrRecEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_EncodingCompleteDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search-and-remove logic, matching on the EncodingComplete field.
        /// </summary>
        public void remove_EncodingComplete(_IFMScrRecEvents_EncodingCompleteEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        while (true)
                        {
                            _IFMScrRecEvents_SinkHelper helper = (_IFMScrRecEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                            if ((helper.m_EncodingCompleteDelegate != null) && helper.m_EncodingCompleteDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as the other add methods, with value stored in the EncodingProgress field;
        /// progress calls then reach value through this helper.
        /// </summary>
        public void add_EncodingProgress(_IFMScrRecEvents_EncodingProgressEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IFMScrRecEvents_SinkHelper helper = new _IFMScrRecEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_EncodingProgressDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same search-and-remove logic, matching on the EncodingProgress field; the connection
        /// point is released only when the whole shared list becomes empty.
        /// </summary>
        public void remove_EncodingProgress(_IFMScrRecEvents_EncodingProgressEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        while (true)
                        {
                            _IFMScrRecEvents_SinkHelper helper = (_IFMScrRecEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                            if ((helper.m_EncodingProgressDelegate != null) && helper.m_EncodingProgressDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The object passed in must support IConnectionPointContainer, otherwise this cast throws
        /// InvalidCastException. Nothing is connected until the first handler is added.
        /// </summary>
        public _IFMScrRecEvents_EventProvider(object obj)
        {
            // Only the container is kept; m_ConnectionPoint and m_aEventSinkHelpers start null,
            // which is the state each add method tests to decide whether to run Init.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) obj;
        }

        #region IDisposable Members

        /// <summary>
        /// Unadvises the helpers that are still subscribed and releases the connection point, as
        /// removing the last handler does.
        /// </summary>
        public void Dispose()
        {
            // Locks the same object as the add and remove methods, so it cannot interleave with a
            // subscription change on another thread.
            lock (this)
            {
                // Null means there are no handlers or the provider was already disposed; a second
                // Dispose then skips straight to SuppressFinalize.
                if (this.m_ConnectionPoint != null)
                {
                    // The list is non-null here because it is always set and cleared together with
                    // m_ConnectionPoint.
                    foreach (_IFMScrRecEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        // Each helper is unadvised with its own cookie; if one Unadvise throws,
                        // the loop stops, and the later helpers, the release and the field
                        // clearing are skipped.
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    // With the container still held, a later add runs Init again and subscribes
                    // afresh, so adding a handler after Dispose works like a first add.
                    this.m_aEventSinkHelpers = null;
                }
            }
            // Runs after the lock is released; it affects only finalization, not the COM state
            // cleared above.
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
}

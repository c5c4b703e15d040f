/*
 * Declares managed views of a COM karaoke graphics player so .NET code can drive it.
 * CDGProcessorClass is the creatable class, and its extern methods forward straight to the COM
 * object. _CDGProcessor and _CDG are call interfaces, while __CDGProcessor and __CDG describe the
 * events fired back. Instruction data crosses the boundary as CDGDataChunk records, with codes
 * named in CDGInstructionEnum and the drawing method chosen by CDGDisplayModeEnum. Outcomes such
 * as a file finishing loading or playback ending come back through the delegate types at the end.
 */
namespace CDGPlayer
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Pack=1 plus fixed array sizes make the record exactly 24 bytes (1 + 1 + 2 + 16 + 4) with no
    /// padding between fields. Because the arrays are reference fields, a freshly constructed
    /// CDGDataChunk holds null arrays until they are created at their declared lengths.
    /// </summary>
    [Guid("8D2CF67B-7F24-4782-9EDB-E9522D8EBC59"), StructLayout(LayoutKind.Sequential, Pack=1)]
    public struct CDGDataChunk
    {
        public byte CDGCommand;
        public byte CDGInstruction;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
        public byte[] ParityP;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst=0x10)]
        public byte[] CDGData;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst=4)]
        public byte[] ParityQ;
    }

    [Guid("FCCB9392-82C5-478D-A022-EA5A3513C5F4")]
    public enum CDGDisplayModeEnum
    {
        DSSetDIBits = 0,
        DSStretchBlt = 1
    }

    /// <summary>
    /// The values are not contiguous (1, 2, 6, 20, 0x18, 0x1c, 30, 0x1f, 0x26), so casting an
    /// arbitrary byte to this enum can yield an unnamed value; check it with Enum.IsDefined before
    /// relying on a name.
    /// </summary>
    [Guid("E1A62190-358E-43BC-86E1-545C38BB4B57")]
    public enum CDGInstructionEnum
    {
        CDGBorderPreset = 2,
        CDGDefTransColor = 0x1c,
        CDGLoadColTableHi = 0x1f,
        CDGLoadColTableLo = 30,
        CDGMemoryPreset = 1,
        CDGScrollCopy = 0x18,
        CDGScrollPreset = 20,
        CDGTileNormal = 6,
        CDGTileXor = 0x26
    }

    /// <summary>
    /// ComSourceInterfaces names __CDGProcessor as the outgoing event interface, which is what lets
    /// handlers attached through the event interface receive its calls. ClassInterfaceType.None
    /// means no extra class interface is generated, so members are reached through the listed
    /// interfaces or these virtual methods.
    /// </summary>
    [ComImport, TypeLibType(2), Guid("145C64DB-7BC8-43AE-BEFF-F286240D820F")]
    [ComSourceInterfaces("CDGPlayer.__CDGProcessor\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class CDGProcessorClass : _CDGProcessor, CDGProcessor, __CDGProcessor_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void _VtblGap8();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler);
        /// <summary>
        /// Indexed property: the getter and setter share one DispId, with the index first and the
        /// new value last in the setter. The index is passed by ref, so a variable rather than a
        /// literal must be supplied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)]
        public virtual extern CDGDataChunk get_InstructionData(ref int InstructionIndex);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)]
        public virtual extern void set_InstructionData(ref int InstructionIndex, ref CDGDataChunk p1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)]
        public virtual extern int get_PacketsPerSecond();
        /// <summary>
        /// Scalar setters also take their value by ref, so write var n = 30;
        /// set_PacketsPerSecond(ref n); instead of passing a constant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)]
        public virtual extern void set_PacketsPerSecond(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)]
        public virtual extern CDGDisplayModeEnum get_CDGDisplayMode();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)]
        public virtual extern void set_CDGDisplayMode(ref CDGDisplayModeEnum p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern int get_RefreshRate();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern void set_RefreshRate(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000A)]
        public virtual extern void ShowScreen();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000B)]
        public virtual extern void HideScreen();
        /// <summary>
        /// Only Left is required and is typed as float. Top and Width are marshalled as VARIANTs
        /// and may be left out, yet when given they must still be object variables passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000C)]
        public virtual extern void MoveCDGScreen(ref float Left, [Optional, MarshalAs(UnmanagedType.Struct)] ref object Top, [Optional, MarshalAs(UnmanagedType.Struct)] ref object Width);
        /// <summary>
        /// Each path is marshalled as a BSTR and passed by ref, so the caller needs a string
        /// variable, not a literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000D)]
        public virtual extern void LoadCDGFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000E)]
        public virtual extern void SaveCDGFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000F)]
        public virtual extern void LoadBINFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        public virtual extern void SaveBINFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
        public virtual extern void Play();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
        public virtual extern void Pause();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
        public virtual extern void StopPlaying();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        public virtual extern void PlayNextCDGCommand();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        public virtual extern void ShowPicture();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
        public virtual extern void TestForOptimalPlayback();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        public virtual extern void JumpToInstruction(ref int InstructionIndex);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        public virtual extern void StepBackOneCommand();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        public virtual extern int GetNextPacketToPlay();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern int get_Width();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern void set_Width(ref int p0);
        /// <summary>
        /// Unlike most members here, the three numbers are passed by value. The device context
        /// handle travels as a 32-bit int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002C)]
        public virtual extern void ShowStaticPicture(int Hdc, int Width, int Height);
        /// <summary>
        /// The tile record is passed by ref, so its arrays should be allocated at their declared
        /// sizes before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002D)]
        public virtual extern void ShowTileBlockPreview(int Hdc, int Width, int Height, ref CDGDataChunk TileBlock);
    }

    /// <summary>
    /// Members of a ComImport interface are called by vtable slot position, so reordering or
    /// removing any declaration, including the first, shifts every later call onto the wrong slot.
    /// Its DispIds differ from those of _CDGProcessor, so the two cannot be swapped for one
    /// another.
    /// </summary>
    [ComImport, Guid("9DE5EACB-BB07-4C12-9A45-7516AC6AAB91"), TypeLibType(0x10d0)]
    public interface _CDG
    {
        [SpecialName]
        void _VtblGap7_482();
        [DispId(1745027072)]
        short RefreshRate { get; set; }
        [DispId(1745027073)]
        bool StretchDisplay { get; set; }
        [DispId(1745027074)]
        string Zimbar { set; }
        [DispId(0x60030003)]
        void ShowScreen();
        [DispId(0x60030004)]
        void HideScreen();
        [DispId(0x60030005)]
        void LoadCDGFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [DispId(0x60030006)]
        void Play();
        [DispId(0x60030007)]
        void StopPlaying();
        [DispId(0x60030008)]
        void Pause();
    }

    /// <summary>
    /// The same slot-order rule applies here. Its DispIds match those on CDGProcessorClass, so a
    /// call through either one reaches the same COM member.
    /// </summary>
    [ComImport, TypeLibType(0x10d0), Guid("DFFC634D-997B-45DC-AE22-877CFE3D3C31")]
    public interface _CDGProcessor
    {
       [SpecialName]
        void _VtblGap8();
        [DispId(0x68030008)]
        CDGDataChunk get_InstructionData(ref int InstructionIndex);
        [DispId(0x68030008)]
        void set_InstructionData(ref int InstructionIndex, ref  CDGDataChunk p1);
        [DispId(0x68030006)]
        int get_PacketsPerSecond();
        [DispId(0x68030006)]
        void set_PacketsPerSecond(ref int p0);
        [DispId(0x68030004)]
        CDGDisplayModeEnum get_CDGDisplayMode();
        [DispId(0x68030004)]
        void set_CDGDisplayMode(ref CDGDisplayModeEnum p0);
        [DispId(0x68030003)]
        int get_RefreshRate();
        [DispId(0x68030003)]
        void set_RefreshRate(ref int p0);
        [DispId(0x6003000A)]
        void ShowScreen();
        [DispId(0x6003000B)]
        void HideScreen();
        [DispId(0x6003000C)]
        void MoveCDGScreen(ref float Left, [Optional, MarshalAs(UnmanagedType.Struct)] ref object Top, [Optional, MarshalAs(UnmanagedType.Struct)] ref object Width);
        [DispId(0x6003000D)]
        void LoadCDGFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [DispId(0x6003000E)]
        void SaveCDGFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [DispId(0x6003000F)]
        void LoadBINFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [DispId(0x60030010)]
        void SaveBINFile([MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        [DispId(0x60030012)]
        void Play();
        [DispId(0x60030015)]
        void Pause();
        [DispId(0x60030016)]
        void StopPlaying();
        [DispId(0x60030017)]
        void PlayNextCDGCommand();
        [DispId(0x60030020)]
        void ShowPicture();
        [DispId(0x60030023)]
        void TestForOptimalPlayback();
        [DispId(0x60030024)]
        void JumpToInstruction(ref int InstructionIndex);
        [DispId(0x60030025)]
        void StepBackOneCommand();
        [DispId(0x6003002A)]
        int GetNextPacketToPlay();
        [DispId(0x68030001)]
        int get_Width();
        [DispId(0x68030001)]
        void set_Width(ref int p0);
        [DispId(0x6003002C)]
        void ShowStaticPicture(int Hdc, int Width, int Height);
        [DispId(0x6003002D)]
        void ShowTileBlockPreview(int Hdc, int Width, int Height, ref CDGDataChunk TileBlock);
    }

    /// <summary>
    /// InterfaceType(2) makes this a dispatch-only interface, so incoming event calls are matched
    /// by DispId and those numbers are the contract. PreserveSig stops results from being turned
    /// into exceptions.
    /// </summary>
    [ComImport, Guid("7F173B30-904A-4720-B199-C63F9E3EB308"), TypeLibType(0x1090), InterfaceType(2)]
    public interface __CDG
    {
        [PreserveSig, DispId(1)]
        void NewBorderColor(int NewColor);
        [DispId(2), PreserveSig]
        void ScreenMouseUp(ref short Button, ref short Shift, ref float X, ref float Y);
        [DispId(3), PreserveSig]
        void FileLoaded();
        [DispId(4), PreserveSig]
        void FilePlayingStopped();
        [PreserveSig, DispId(5)]
        void FilePlayingPaused();
        [PreserveSig, DispId(6)]
        void FilePlayingEnded();
        [DispId(7), PreserveSig]
        void DoubleClick();
    }

    /// <summary>
    /// Carries the same first six events and DispIds as __CDG but has no DoubleClick entry. It is
    /// the interface that CDGProcessorClass names as its event source.
    /// </summary>
    [ComImport, Guid("C705F468-7545-477E-87B1-C898EADC40B3"), TypeLibType(0x1090), InterfaceType(2)]
    public interface __CDGProcessor
    {
        [DispId(1), PreserveSig]
        void NewBorderColor(int NewColor);
        [PreserveSig, DispId(2)]
        void ScreenMouseUp(ref short Button, ref short Shift, ref float X, ref float Y);
        [DispId(3), PreserveSig]
        void FileLoaded();
        [PreserveSig, DispId(4)]
        void FilePlayingStopped();
        [DispId(5), PreserveSig]
        void FilePlayingPaused();
        [PreserveSig, DispId(6)]
        void FilePlayingEnded();
    }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of COM. Each parameterless delegate matches one
    /// parameterless event of __CDGProcessor.
    /// </summary>
    [ComVisible(false)]
    public delegate void __CDGProcessor_FileLoadedEventHandler();

    [ComVisible(false)]
    public delegate void __CDGProcessor_FilePlayingEndedEventHandler();

    [ComVisible(false)]
    public delegate void __CDGProcessor_FilePlayingPausedEventHandler();

    [ComVisible(false)]
    public delegate void __CDGProcessor_FilePlayingStoppedEventHandler();

    /// <summary>
    /// The only delegate here that carries data: the new border colour arrives as a plain int,
    /// marked [In] so it flows only from the component to the handler.
    /// </summary>
    [ComVisible(false)]
    public delegate void __CDGProcessor_NewBorderColorEventHandler([In] int NewColor);

    /// <summary>
    /// The coclass interfaces: each carries its class's default interface identifier and names the
    /// class through CoClass, so the pair can be used where type-library import would use them.
    /// </summary>
    [ComImport, Guid("9DE5EACB-BB07-4C12-9A45-7516AC6AAB91"), CoClass(typeof(CDGClass))]
    public interface CDG : _CDG, __CDG_Event
    {
    }

    [ComImport, Guid("DFFC634D-997B-45DC-AE22-877CFE3D3C31"), CoClass(typeof(CDGProcessorClass))]
    public interface CDGProcessor : _CDGProcessor, __CDGProcessor_Event
    {
    }

    /// <summary>
    /// The event interfaces tie each source interface to the provider that advises sinks on it;
    /// the add_ and remove_ pairs are the ones the providers implement.
    /// </summary>
    [ComEventInterface(typeof(__CDG), typeof(__CDG_EventProvider)), ComVisible(false)]
    public interface __CDG_Event
    {
        void add_NewBorderColor(__CDG_NewBorderColorEventHandler handler);
        void remove_NewBorderColor(__CDG_NewBorderColorEventHandler handler);
        void add_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler);
        void remove_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler);
        void add_FileLoaded(__CDG_FileLoadedEventHandler handler);
        void remove_FileLoaded(__CDG_FileLoadedEventHandler handler);
        void add_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler);
        void remove_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler);
        void add_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler);
        void remove_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler);
        void add_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler);
        void remove_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler);
        void add_DoubleClick(__CDG_DoubleClickEventHandler handler);
        void remove_DoubleClick(__CDG_DoubleClickEventHandler handler);
    }

    [ComEventInterface(typeof(__CDGProcessor), typeof(__CDGProcessor_EventProvider)), ComVisible(false)]
    public interface __CDGProcessor_Event
    {
        void add_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler);
        void remove_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler);
        void add_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler);
        void remove_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler);
        void add_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler);
        void remove_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler);
        void add_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler);
        void remove_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler);
        void add_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler);
        void remove_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler);
        void add_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler);
        void remove_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler);
    }
}

/*
 * Lets managed code drive a native COM control. Each method here is an extern stub that the
 * runtime forwards to the underlying COM object, which is identified by the Guid attribute. The
 * class has no fields and keeps no managed state. All indices, modes, paths and current-selection
 * values therefore live on the COM side and are read back through the getter calls rather than
 * cached here. Strings cross as BSTRs, object results come back as IDispatch wrappers, and several
 * calls return extra values by filling ref parameters. Events raised by the control reach managed
 * handlers through the event interface named in ComSourceInterfaces.
 */
namespace SKETCHLib;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


/// <summary>
/// ComImport marks the class as defined by a COM coclass, so `new SketchClass()` asks COM to create
/// an instance of the class whose CLSID is the Guid below. FCanCreate says clients may create
/// instances, and FControl marks the type as a control. ClassInterfaceType.None means no separate
/// class interface is generated. The ComSourceInterfaces value is a list of source interface names
/// ended by two null characters; here it names only _DSketchEvents.
/// </summary>
[ComImport()]
[Guid("3A5FF107-7CB4-11D3-8C96-F5A8A0DC774B")]
[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
[ClassInterface(ClassInterfaceType.None)]
[ComSourceInterfaces("SKETCHLib._DSketchEvents\0\0")]
public class SketchClass : _DSketch, Sketch, _DSketchEvents_Event
{
    /// <summary>
    /// The DispId fixes the number that late-bound IDispatch callers use for this member. The ids
    /// in this class run from 1 to 177 in declaration order, and each must match the number the COM
    /// object assigns, or a late-bound call reaches a different member. The result is an IDispatch
    /// pointer typed as object, so its members are reached by casting or dynamic dispatch. A null
    /// pointer arrives as null.
    /// </summary>
    [DispId(1)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetSite();

    /// <summary>
    /// InternalCall, which every member here carries, means the stub has no managed body and the
    /// runtime's COM interop performs the call. PreserveSig, also on every member, keeps the
    /// declared signature as it is. A failure reported through the native return value is therefore
    /// not turned into a managed exception, and a void member gives the caller no status at all.
    /// </summary>
    [DispId(2)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void FitWindow();

    [DispId(3)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void DeleteSelectedObjects();

    /// <summary>
    /// Because the result is typed only as object, the compiler cannot check how it is used, and a
    /// wrong member name or cast fails only at run time.
    /// </summary>
    [DispId(4)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetDataObject();

    /// <summary>
    /// Nothing in this class caches the index, so each call asks the COM object again, and the
    /// value can differ between two calls made around a navigation call.
    /// </summary>
    [DispId(5)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentBuildingIndex();

    [DispId(6)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetDecompositionLevel();

    /// <summary>
    /// The short result is passed back exactly as the COM object returns it. What its values mean
    /// is decided on the COM side, not checked here.
    /// </summary>
    [DispId(7)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CreateNewBuilding();

    /// <summary>
    /// viewType is a short here, while GetViewType (DispId 21) returns an int. A value read back
    /// must be cast before it can be passed in, and anything above 32767 does not fit.
    /// </summary>
    [DispId(8)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetViewType(short viewType);

    [DispId(9)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentZoneIndex();

    [DispId(10)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void RefreshView();

    /// <summary>
    /// No range check happens on the managed side, so any check on buildingIndex is done by the COM
    /// object. The short result is the only feedback the caller gets.
    /// </summary>
    [DispId(11)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoBuilding(int buildingIndex);

    /// <summary>
    /// Each string is marshaled as a BSTR copy made for the duration of the call and freed
    /// afterwards. A null string is passed as a null BSTR. The name comes before the path, as in
    /// NewDocumentFile and DocumentFileSaveAs.
    /// </summary>
    [DispId(12)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short OpenDocumentFile([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

    [DispId(13)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SaveDocumentFile();

    /// <summary>
    /// Both parameters are strings, so swapping projectName and projectPath still compiles and only
    /// shows up when the COM object acts on the wrong values.
    /// </summary>
    [DispId(14)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short DocumentFileSaveAs([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

    [DispId(15)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short IsActiveProject();

    /// <summary>
    /// pointList is marshaled as an IDispatch pointer. The argument must expose IDispatch, and a
    /// managed object passed here is given a COM callable wrapper. The parameter type is only
    /// object, so the compiler cannot check what is passed.
    /// </summary>
    [DispId(16)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CreateExternalPerimeter([MarshalAs(UnmanagedType.IDispatch)] object pointList);

    /// <summary>
    /// Takes the same kind of IDispatch argument as CreateExternalPerimeter, with the same lack of
    /// compile-time checking on its type.
    /// </summary>
    [DispId(17)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CreateInternalPartitions([MarshalAs(UnmanagedType.IDispatch)] object pointList);

    [DispId(18)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetPointList();

    [DispId(19)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetPoint();

    [DispId(20)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CopySelectedObjects();

    /// <summary>
    /// Returns an int, although SetViewType accepts a short, so a round trip needs an explicit
    /// narrowing cast.
    /// </summary>
    [DispId(21)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetViewType();

    /// <summary>
    /// Uses the same name-then-path order as OpenDocumentFile, with the same BSTR marshaling for
    /// both strings.
    /// </summary>
    [DispId(22)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short NewDocumentFile([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

    /// <summary>
    /// The azimuth and altitude are set by separate calls here (DispIds 23 and 24).
    /// DoShadingCalculations (DispId 167) takes both at once, in the same azimuth-then-altitude
    /// order.
    /// </summary>
    [DispId(23)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetSolarAzimuth(double solarAzimuth);

    [DispId(24)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetSolarAltitude(double solarAltitude);

    [DispId(25)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoSite();

    /// <summary>
    /// The colour comes in as three 16-bit components after an int index. A byte value such as 255
    /// widens to short implicitly, so it can be passed without a cast. SetSysColour (DispId 52)
    /// instead takes the colour as a single int.
    /// </summary>
    [DispId(26)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetSystemColour(int index, short red, short green, short blue);

    [DispId(27)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentSurfaceIndex();

    [DispId(28)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetApplicationTemplates();

    [DispId(29)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetApplicationComponents();

    [DispId(30)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentPerimeterBlockType();

    [DispId(31)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentPerimeterBlockIndex();

    /// <summary>
    /// Nothing in this class records whether an edit is open, so pairing this call with EndEditMode
    /// is up to the caller. The short results of both calls are the only feedback.
    /// </summary>
    [DispId(32)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short BeginEditMode();

    [DispId(33)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short EndEditMode();

    [DispId(34)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CreateDisplayLists();

    /// <summary>
    /// The command string is copied into a BSTR for the call, and the result comes back as an
    /// IDispatch object, or null for a null pointer.
    /// </summary>
    [DispId(35)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetCommandObject([MarshalAs(UnmanagedType.BStr)] string command);

    [DispId(36)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetOpenGLInfo();

    /// <summary>
    /// The returned BSTR is converted to a managed string, and the marshaler frees the native copy.
    /// A null BSTR comes back as null.
    /// </summary>
    [DispId(37)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCommand();

    /// <summary>
    /// The command is passed as a BSTR. GetCommand (DispId 37) reads a command back as a managed
    /// string, and the two calls share no managed state here.
    /// </summary>
    [DispId(38)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetCommand([MarshalAs(UnmanagedType.BStr)] string command);

    [DispId(39)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UndoOperation();

    [DispId(40)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void RedoOperation();

    [DispId(41)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetTexturePath([MarshalAs(UnmanagedType.BStr)] string path);

    /// <summary>
    /// The ID is passed as a plain int, and nothing here checks it against any list of textures.
    /// </summary>
    [DispId(42)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetGroundTextureID(int ID);

    [DispId(43)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetSiteAzimuth(double azimuth);

    /// <summary>
    /// The flag is a 16-bit integer rather than a bool, so a C# bool must be converted to a number
    /// first. Which values count as on is decided by the COM object.
    /// </summary>
    [DispId(44)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void ShowNorthIndicator(short show);

    [DispId(45)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CancelProcess();

    [DispId(46)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short UndoLastPoint();

    [DispId(47)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SaveImageToFile([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(48)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void EndPartitionStream();

    /// <summary>
    /// Takes and returns short flags, and IsProtractorActive (DispId 51) reads the state back as a
    /// short. None of these values are interpreted on the managed side.
    /// </summary>
    [DispId(49)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ActivateProtractor(short activate);

    [DispId(50)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetKeyString([MarshalAs(UnmanagedType.BStr)] string keyIn);

    [DispId(51)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short IsProtractorActive();

    /// <summary>
    /// The colour travels as a single int, so any packing of components into it is the caller's
    /// job. How the value is packed is decided on the COM side.
    /// </summary>
    [DispId(52)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetSysColour(int item, int colour);

    [DispId(53)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void RemoveMeasureLines();

    [DispId(54)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfMeasureLines();

    /// <summary>
    /// Each deeper navigation call repeats the outer indices in the same order: building, perimeter
    /// block, zone, surface.
    /// </summary>
    [DispId(55)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoPerimeterBlock(int buildingIndex, int perimeterBlockIndex);

    [DispId(56)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoZone(int buildingIndex, int perimeterBlockIndex, int zoneIndex);

    /// <summary>
    /// For example, GotoSurface(0, 1, 2, 3) passes building 0, perimeter block 1, zone 2 and
    /// surface 3. All four are ints, so passing them in the wrong order compiles without warning.
    /// </summary>
    [DispId(57)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoSurface(int buildingIndex, int perimeterBlockIndex, int zoneIndex, int surfaceIndex);

    /// <summary>
    /// The six doubles are ref parameters, marshaled as pointers, so the COM object writes its
    /// results straight into the caller's variables. C# requires each one to be assigned before the
    /// call, for example to 0.0. The low corner comes first and then the high corner, each in x, y,
    /// z order.
    /// </summary>
    [DispId(58)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GetSiteRange(ref double lowX, ref double lowY, ref double lowZ, ref double highX, ref double highY, ref double highZ);

    /// <summary>
    /// The import mode is a bare int, and no enum in this class limits which values may be passed.
    /// </summary>
    [DispId(59)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ImportProject([MarshalAs(UnmanagedType.BStr)] string projectPath, int importProjectMode);

    [DispId(60)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetProgramOptionRecordHandle(int handle);

    [DispId(61)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateProgramOptions();

    [DispId(62)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateModelSettings();

    [DispId(63)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ResetCommand();

    [DispId(64)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SwitchToSurfaceNormalView();

    [DispId(65)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void InitialiseGL();

    [DispId(66)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetPerimeterDrawMode(short mode);

    [DispId(67)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateRenderSettings();

    /// <summary>
    /// The path is followed by three doubles in the order scaleFactor, arcChordDistance,
    /// attachmentHeight. All three have the same type, so swapping them compiles silently.
    /// </summary>
    [DispId(68)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ImportDXFFile([MarshalAs(UnmanagedType.BStr)] string path, double scaleFactor, double arcChordDistance, double attachmentHeight);

    /// <summary>
    /// The returned runtime callable wrapper holds a COM reference until it is released, for
    /// example by Marshal.ReleaseComObject or by finalization.
    /// </summary>
    [DispId(69)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetDXFFile();

    [DispId(70)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void DestroyDXFFile();

    [DispId(71)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfConstructionLines();

    [DispId(72)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void RemoveAllConstructionLines();

    [DispId(73)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetGrabFocus(short grabFocus);

    [DispId(74)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void OrbitView(double inc);

    [DispId(75)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void RemoveAllOutlines();

    [DispId(76)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GotoComponentBlock(int buildingIndex, int componentBlockIndex);

    [DispId(77)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentComponentBlockIndex();

    [DispId(78)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void GetPreviousView();

    [DispId(79)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetViewRotation(short rotation);

    [DispId(80)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short UpdateCFDDisplayOptions();

    /// <summary>
    /// All six results come back through ref doubles, including the cell counts. A count must be
    /// cast to an integer type if it is needed as one. The short return is separate from these
    /// values.
    /// </summary>
    [DispId(81)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GetCFDGridStatistics(ref double numberOfXCells, ref double numberOfYCells, ref double numberOfZCells, ref double requiredMemory, ref double availableMemory, ref double maximumAspectRatio);

    /// <summary>
    /// The inflow and outflow values are written into the caller's two ref doubles. The short
    /// return carries whatever status the COM object gives.
    /// </summary>
    [DispId(82)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GetCFDFlowBalance(ref double inFlow, ref double outFlow);

    [DispId(83)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CreateStringMapFile([MarshalAs(UnmanagedType.BStr)] string path);

    /// <summary>
    /// The @ lets the keyword serve as the parameter name. The name in metadata is just "string",
    /// and the value is marshaled as a BSTR after the int index.
    /// </summary>
    [DispId(84)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetString(int index, [MarshalAs(UnmanagedType.BStr)] string @string);

    [DispId(85)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetAssemblyLibrary();

    [DispId(86)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentSurfaceOpeningIndex();

    [DispId(87)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateAssemblyInstanceSettings();

    [DispId(88)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentAssemblyInstanceIndex();

    [DispId(89)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCurrentObjectType();

    [DispId(90)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short InitialiseOpenGL();

    [DispId(91)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short OpeningSelectedAtBuildingLevel();

    [DispId(92)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ObjectSelectedAtBuildingLevel();

    [DispId(93)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short InitialiseAssemblyInstance(int index);

    [DispId(94)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetEditMode(int mode);

    [DispId(95)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void ZoneCurrentBlock();

    [DispId(96)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short FloatingPartitionInCurrentBlock();

    [DispId(97)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetEditMode();

    [DispId(98)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short TransferBuildingObjects(int sourceBuildingIndex, int targetBuildingIndex);

    /// <summary>
    /// The count and the indexed getter (DispId 100) are separate calls, and nothing here ties the
    /// allowed index range to the count. The index base and the handling of out-of-range indices
    /// are decided by the COM object.
    /// </summary>
    [DispId(99)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfErrors();

    [DispId(100)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetErrorFromIndex(int index);

    [DispId(101)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void DestroyDrawingBitmap();

    [DispId(102)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ImportDrawingBitmap([MarshalAs(UnmanagedType.BStr)] string path, double attachmentHeight);

    [DispId(103)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetDrawingBitmapTransparency(double transparency);

    [DispId(104)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetCFDViewType(int viewType);

    [DispId(105)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfCFDLogEntries();

    /// <summary>
    /// The entry comes back as a managed string converted from a BSTR. The count comes from
    /// GetNumberOfCFDLogEntries (DispId 105).
    /// </summary>
    [DispId(106)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCFDLogEntry(int index);

    [DispId(107)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GenerateCFDBoundaryConditions();

    /// <summary>
    /// Returns void, so the two ref shorts are the only way results reach the caller. Both
    /// variables must be assigned before the call because they are ref rather than out.
    /// </summary>
    [DispId(108)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void GetCFDStatus(ref short commenced, ref short converged);

    [DispId(109)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CancelCFDRun();

    [DispId(110)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void StartCFDRun();

    /// <summary>
    /// Returns an int, while most of the other path setters here return short. Code that stores the
    /// result should use an int.
    /// </summary>
    [DispId(111)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int SetCFDProjectPath([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(112)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void ReInitialiseCFD();

    [DispId(113)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateCFDSimulationData();

    [DispId(114)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetCFDStatusObject();

    [DispId(115)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CalculateCFDComfortData();

    [DispId(116)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short UpdateCFDGridRegion();

    [DispId(117)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ReGenerateCFDGrid();

    [DispId(118)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfCFDMonitorCells();

    [DispId(119)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCFDMonitorCellName(int index);

    [DispId(120)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberCFDMonitorCellEntries(int index);

    /// <summary>
    /// Takes two indices: the cell index, as also used by GetCFDMonitorCellName and
    /// GetNumberCFDMonitorCellEntries, followed by the entry index within that cell.
    /// </summary>
    [DispId(121)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCFDMonitorCellEntry(int cellIndex, int entryIndex);

    [DispId(122)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short UpdateCFDMonitorCell();

    [DispId(123)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateCFDSettings();

    [DispId(124)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ReLoadCFDResults();

    [DispId(125)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void PauseCFDRun();

    [DispId(126)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int NewCFDProject();

    [DispId(127)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int SaveCFDDisplay();

    [DispId(128)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CancelCFDComfortCalc();

    [DispId(129)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int RemoveAllSlicesFromCFDDisplay();

    [DispId(130)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int ResetCFDDisplayAttributes();

    [DispId(131)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetGBXMLFile();

    [DispId(132)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void ResetCFDConvergence();

    /// <summary>
    /// The two strings are followed by eight int indices in the order building, building block,
    /// component block, plane, assembly instance, zone, surface, opening. For example, zoneIndex is
    /// the eighth argument and openingIndex the tenth. Since all eight are ints, a misplaced value
    /// compiles without warning.
    /// </summary>
    [DispId(133)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GoToModelObject(
        [MarshalAs(UnmanagedType.BStr)] string modelObject,
        [MarshalAs(UnmanagedType.BStr)] string decompositionLevel,
        int buildingIndex,
        int buildingBlockIndex,
        int componentBlockIndex,
        int planeIndex,
        int assemblyInstanceIndex,
        int zoneIndex,
        int surfaceIndex,
        int openingIndex
    );

    [DispId(134)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetHVACImagePath([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(135)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ExportCFDSliceData([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(136)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GetCFDWeightedMeanValue(int @var, ref double val);

    [DispId(137)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void StartCFDLMACalc();

    [DispId(138)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CancelCFDLMACalc();

    [DispId(139)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfCFDACERegions();

    /// <summary>
    /// After the index come six ref doubles: start x, y, z, then length, width, height.
    /// EditCFDACERegion (DispId 142) takes the same six values by value after an index, and
    /// AddCFDACERegion (DispId 143) takes them alone. A region read here can therefore be passed
    /// back in the same order.
    /// </summary>
    [DispId(140)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GetCFDACERegion(int index, ref double startX, ref double startY, ref double startZ, ref double length, ref double width, ref double height);

    [DispId(141)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short RemoveCFDACERegion(int index);

    [DispId(142)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short EditCFDACERegion(int index, double startX, double startY, double startZ, double length, double width, double height);

    [DispId(143)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short AddCFDACERegion(double startX, double startY, double startZ, double length, double width, double height);

    [DispId(144)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SelectCFDACERegion(int index);

    [DispId(145)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetBooleanBlockType();

    [DispId(146)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetHVACDataPath([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(147)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentPlaneIndex();

    [DispId(148)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentLoopIndex();

    [DispId(149)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentSubLoopComponentIndex();

    [DispId(150)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentHVZoneComponentIndex();

    [DispId(151)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentSubLoopIndex();

    [DispId(152)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentHVZoneGroupIndex();

    [DispId(153)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern string GetCurrentHVACObjectType();

    [DispId(154)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateHVACSettings();

    [DispId(155)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short IsValidHVACEditObjectSelected();

    [DispId(156)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetLibraryFilePath([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(157)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetWatermark(short watermarkFlag);

    [DispId(158)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetWatermarkText([MarshalAs(UnmanagedType.BStr)] string text);

    [DispId(159)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentHVACZoneIndex();

    [DispId(160)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetTemporaryFilePath([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(161)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void SetRevitFlag(short flag);

    /// <summary>
    /// The two strings are followed by seven int indices in the order building, loop, zone group,
    /// zone, sub-loop, component, sub-component. Their types are identical, so only their position
    /// separates them.
    /// </summary>
    [DispId(162)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short GoToHVACSystemObject(
        [MarshalAs(UnmanagedType.BStr)] string systemObject,
        [MarshalAs(UnmanagedType.BStr)] string decompositionLevel,
        int buildingIndex,
        int loopIndex,
        int zoneGroupIndex,
        int zoneIndex,
        int subLoopIndex,
        int componentIndex,
        int subComponentIndex
    );

    [DispId(163)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentZoneSubComponentIndex();

    [DispId(164)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetCurrentSubLoopSubCompIndex();

    [DispId(165)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short CreateBuildingFromBookmark(int buildingIndex, int bookmarkIndex);

    /// <summary>
    /// The two include flags are shorts, not bools, so callers must pass numeric values.
    /// </summary>
    [DispId(166)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void CreateShadingSurfaceList(short includeSiteObstructions, short includeInternalPartitions);

    /// <summary>
    /// Takes azimuth and altitude as doubles in the same order as the separate setters
    /// SetSolarAzimuth and SetSolarAltitude.
    /// </summary>
    [DispId(167)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void DoShadingCalculations(double solarAzimuth, double solarAltitude);

    [DispId(168)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetPolygon();

    [DispId(169)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ExportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);

    /// <summary>
    /// The path goes in as a BSTR, and the short result is the only status the caller receives.
    /// ExportHVACSystem (DispId 169) uses the same parameter shape.
    /// </summary>
    [DispId(170)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ImportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);

    [DispId(171)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short DestroyHVACSystem();

    [DispId(172)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void UpdateShadowVolumes();

    [DispId(173)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short ModelContainsOpenManifold();

    [DispId(174)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short SetBackgroundImagePath([MarshalAs(UnmanagedType.BStr)] string path);

    /// <summary>
    /// Warnings follow the same count-then-index pattern as errors, with GetWarningFromIndex
    /// (DispId 176) returning an IDispatch object for each index.
    /// </summary>
    [DispId(175)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern int GetNumberOfWarnings();

    [DispId(176)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern object GetWarningFromIndex(int index);

    [DispId(177)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern short MergeModelData([MarshalAs(UnmanagedType.BStr)] string path);

    /// <summary>
    /// -552 is the standard dispatch id reserved for the About box member of ActiveX controls. That
    /// is why it sits outside the 1 to 177 run used by the other members.
    /// </summary>
    [DispId(-552)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    public virtual extern void AboutBox();
}

/*
 * Declares the late-bound automation surface of a COM sketching component. Each member is a
 * dispatch call, and the number in its DispId, not its position in the interface, selects what the
 * component runs when the runtime calls IDispatch::Invoke. A caller holding the component's COM
 * object casts it to this interface and then drives it. Goto calls move the current building,
 * block, zone or surface, Get calls read back the current selection, and file, CFD and HVAC calls
 * act on the loaded project. Strings cross as BSTR, doubles as R8, shorts as I2 and ints as I4.
 * Several members return results by writing into the caller's ref arguments.
 */
namespace SKETCHLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as an existing COM interface
    /// with that identifier, so a cast succeeds only if the component answers QueryInterface for
    /// exactly this Guid. InterfaceIsIDispatch routes every call through Invoke by DispId instead
    /// of a vtable slot. Members may therefore be reordered safely, but changing any DispId value
    /// sends the call to a different operation. FHidden and FDispatchable are type library flags:
    /// the interface is hidden from browsers and is reached only through dispatch.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("247098F6-4D30-437E-997C-EA7DC76B25C1")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DSketch {
        #region Methods

        /// <summary>
        /// The site comes back as a late-bound IDispatch reference typed as object, so its members
        /// are reached with dynamic or reflection. The runtime wraps it in a runtime callable
        /// wrapper that keeps a COM reference alive until that wrapper is released or collected.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSite();

        /// <summary>
        /// Void members return no status of their own. If the component reports a failure from
        /// Invoke, the runtime surfaces it to the caller as an exception.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FitWindow();

        /// <summary>
        /// Takes no arguments, so the objects that are deleted are whatever the component currently
        /// has selected.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DeleteSelectedObjects();

        /// <summary>
        /// Returns another late-bound object, like GetSite. Nothing at compile time checks which
        /// members it exposes.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetDataObject();

        /// <summary>
        /// The result is a 32-bit int, the same width as the buildingIndex arguments taken by the
        /// Goto members below.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentBuildingIndex();

        /// <summary>
        /// The level comes back as an int here, while GoToModelObject takes its decompositionLevel
        /// as a string. A value read here cannot be passed there without conversion.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetDecompositionLevel();

        /// <summary>
        /// The 16-bit result is handed back unchanged. Its values are defined by the component, so
        /// callers test the number rather than treat it as a bool.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateNewBuilding();

        /// <summary>
        /// The view type is sent as a 16-bit short but read back by GetViewType as a 32-bit int. A
        /// value read there must be cast before it is passed back. For example, 3 casts unchanged,
        /// but anything outside -32768 to 32767 would not fit.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetViewType([MarshalAs(UnmanagedType.I2)] short viewType);

        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentZoneIndex();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RefreshView();

        /// <summary>
        /// The index is marshaled as a 32-bit I4. The short result is the component's status for
        /// the move.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoBuilding([MarshalAs(UnmanagedType.I4)] int buildingIndex);

        /// <summary>
        /// Name and path are separate BSTR arguments. For the duration of the call the runtime
        /// hands the component BSTR copies of the managed strings, so the caller's strings are
        /// never altered.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short OpenDocumentFile([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

        /// <summary>
        /// Takes no path and acts on whatever document is currently open in the component.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SaveDocumentFile();

        /// <summary>
        /// Uses the same name-then-path argument order as OpenDocumentFile and NewDocumentFile.
        /// Because dispatch arguments are matched by position, swapping the two strings would not
        /// be caught by the compiler.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short DocumentFileSaveAs([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

        /// <summary>
        /// The answer comes back as a short, not a bool, so it is compared as a number.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsActiveProject();

        /// <summary>
        /// The point list is passed as an IDispatch reference. The In attribute restricts
        /// marshaling to the direction into the component.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateExternalPerimeter([MarshalAs(UnmanagedType.IDispatch)] [In] object pointList);

        /// <summary>
        /// This has the same shape as CreateExternalPerimeter without the In attribute. A reference
        /// passed by value is marshaled inward by default, so the two behave alike for the
        /// argument.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateInternalPartitions([MarshalAs(UnmanagedType.IDispatch)] object pointList);

        /// <summary>
        /// Returns a late-bound object. GetPoint below returns another one of the same kind of
        /// reference.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPointList();

        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPoint();

        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CopySelectedObjects();

        /// <summary>
        /// Returns an int, while SetViewType accepts only a short; see the note there on casting.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetViewType();

        /// <summary>
        /// Takes the same two-string argument pattern as the open and save-as calls.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short NewDocumentFile([MarshalAs(UnmanagedType.BStr)] string projectName, [MarshalAs(UnmanagedType.BStr)] string projectPath);

        /// <summary>
        /// Azimuth and altitude are set by two separate calls. DoShadingCalculations instead takes
        /// both values as arguments in a single call.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSolarAzimuth([MarshalAs(UnmanagedType.R8)] double solarAzimuth);

        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSolarAltitude([MarshalAs(UnmanagedType.R8)] double solarAltitude);

        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoSite();

        /// <summary>
        /// Each colour channel is a 16-bit short, so a channel value such as 255 fits easily.
        /// SetSysColour below takes the whole colour as a single int item and value instead.
        /// </summary>
        [DispId(26)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetSystemColour([MarshalAs(UnmanagedType.I4)] int index, [MarshalAs(UnmanagedType.I2)] short red, [MarshalAs(UnmanagedType.I2)] short green, [MarshalAs(UnmanagedType.I2)] short blue);

        [DispId(27)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentSurfaceIndex();

        /// <summary>
        /// Templates and components both come back as late-bound IDispatch objects.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetApplicationTemplates();

        [DispId(29)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetApplicationComponents();

        /// <summary>
        /// The block type and block index are read by separate calls, and both return 32-bit ints.
        /// </summary>
        [DispId(30)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentPerimeterBlockType();

        [DispId(31)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentPerimeterBlockIndex();

        /// <summary>
        /// Begin and end of edit mode each return a short status. SetEditMode and GetEditMode
        /// further down handle the mode as an int.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short BeginEditMode();

        [DispId(33)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short EndEditMode();

        [DispId(34)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CreateDisplayLists();

        /// <summary>
        /// The command name goes in as a BSTR and a late-bound object comes out.
        /// </summary>
        [DispId(35)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetCommandObject([MarshalAs(UnmanagedType.BStr)] string command);

        [DispId(36)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetOpenGLInfo();

        /// <summary>
        /// The BSTR returned by the component is converted to a managed string and then freed by
        /// the marshaler. A null BSTR arrives as null.
        /// </summary>
        [DispId(37)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCommand();

        /// <summary>
        /// Pairs with GetCommand and uses the same BSTR marshaling for its argument. The short
        /// result is the component's status.
        /// </summary>
        [DispId(38)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCommand([MarshalAs(UnmanagedType.BStr)] string command);

        [DispId(39)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UndoOperation();

        [DispId(40)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RedoOperation();

        [DispId(41)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetTexturePath([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// This argument has no MarshalAs. In a dispatch call a plain int still travels as a 32-bit
        /// integer, the same as the I4 arguments elsewhere.
        /// </summary>
        [DispId(42)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetGroundTextureID(int ID);

        /// <summary>
        /// A plain double with default marshaling travels as R8, the same as the explicitly marked
        /// doubles.
        /// </summary>
        [DispId(43)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSiteAzimuth(double azimuth);

        /// <summary>
        /// The visibility switch is a 16-bit short rather than a bool, so the caller passes a
        /// number.
        /// </summary>
        [DispId(44)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowNorthIndicator([MarshalAs(UnmanagedType.I2)] short show);

        [DispId(45)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CancelProcess();

        [DispId(46)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short UndoLastPoint();

        [DispId(47)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SaveImageToFile([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(48)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EndPartitionStream();

        /// <summary>
        /// Takes a short switch and returns a short. IsProtractorActive reads the state back as a
        /// short.
        /// </summary>
        [DispId(49)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ActivateProtractor([MarshalAs(UnmanagedType.I2)] short activate);

        /// <summary>
        /// The key text goes in as a BSTR and nothing is returned.
        /// </summary>
        [DispId(50)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetKeyString([MarshalAs(UnmanagedType.BStr)] string keyIn);

        [DispId(51)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsProtractorActive();

        /// <summary>
        /// Takes item and colour as two 32-bit ints, unlike SetSystemColour, which takes three
        /// separate shorts.
        /// </summary>
        [DispId(52)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetSysColour([MarshalAs(UnmanagedType.I4)] int item, [MarshalAs(UnmanagedType.I4)] int colour);

        [DispId(53)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveMeasureLines();

        /// <summary>
        /// Returns the number of measure lines as a 32-bit int. RemoveMeasureLines clears them and
        /// takes no arguments.
        /// </summary>
        [DispId(54)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfMeasureLines();

        /// <summary>
        /// Each Goto in this chain adds one more index to the one before: building; then building
        /// and block; then adds zone; then adds surface. Dispatch arguments are matched by
        /// position.
        /// </summary>
        [DispId(55)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoPerimeterBlock([MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int perimeterBlockIndex);

        [DispId(56)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoZone([MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int perimeterBlockIndex, [MarshalAs(UnmanagedType.I4)] int zoneIndex);

        /// <summary>
        /// For example, GotoSurface(0, 2, 1, 5) sends building 0, block 2, zone 1 and surface 5 in
        /// that order. Transposing two ints compiles but addresses a different surface.
        /// </summary>
        [DispId(57)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoSurface([MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int perimeterBlockIndex, [MarshalAs(UnmanagedType.I4)] int zoneIndex, [MarshalAs(UnmanagedType.I4)] int surfaceIndex);

        /// <summary>
        /// All six bounds are ref doubles. C# requires each variable to be assigned before the
        /// call, for example to 0.0. After the call the marshaler copies back whatever the
        /// component wrote, and any value it did not write keeps its initial setting. The short
        /// result is separate from these outputs.
        /// </summary>
        [DispId(58)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetSiteRange([MarshalAs(UnmanagedType.R8)] ref double lowX, [MarshalAs(UnmanagedType.R8)] ref double lowY, [MarshalAs(UnmanagedType.R8)] ref double lowZ, [MarshalAs(UnmanagedType.R8)] ref double highX, [MarshalAs(UnmanagedType.R8)] ref double highY, [MarshalAs(UnmanagedType.R8)] ref double highZ);

        /// <summary>
        /// The import mode is a 32-bit int whose values are defined by the component.
        /// </summary>
        [DispId(59)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ImportProject([MarshalAs(UnmanagedType.BStr)] string projectPath, [MarshalAs(UnmanagedType.I4)] int importProjectMode);

        [DispId(60)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetProgramOptionRecordHandle(int handle);

        [DispId(61)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateProgramOptions();

        [DispId(62)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateModelSettings();

        [DispId(63)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ResetCommand();

        [DispId(64)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SwitchToSurfaceNormalView();

        /// <summary>
        /// Two initialisation members exist under separate DispIds, 65 and 90. This one returns
        /// nothing, while InitialiseOpenGL returns a short status.
        /// </summary>
        [DispId(65)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void InitialiseGL();

        [DispId(66)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPerimeterDrawMode([MarshalAs(UnmanagedType.I2)] short mode);

        [DispId(67)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateRenderSettings();

        /// <summary>
        /// Takes the path followed by three positional doubles: scale factor, arc chord distance
        /// and attachment height. Reordering the doubles would still compile.
        /// </summary>
        [DispId(68)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ImportDXFFile([MarshalAs(UnmanagedType.BStr)] string path, [MarshalAs(UnmanagedType.R8)] double scaleFactor, [MarshalAs(UnmanagedType.R8)] double arcChordDistance, [MarshalAs(UnmanagedType.R8)] double attachmentHeight);

        /// <summary>
        /// The imported drawing comes back as a late-bound object. DestroyDXFFile takes no
        /// arguments, so it acts on the component's current file.
        /// </summary>
        [DispId(69)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetDXFFile();

        [DispId(70)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DestroyDXFFile();

        /// <summary>
        /// Pairs a count with RemoveAllConstructionLines. Neither call takes an index.
        /// </summary>
        [DispId(71)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfConstructionLines();

        [DispId(72)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllConstructionLines();

        [DispId(73)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetGrabFocus([MarshalAs(UnmanagedType.I2)] short grabFocus);

        /// <summary>
        /// The orbit increment is a single double marshaled as R8.
        /// </summary>
        [DispId(74)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OrbitView([MarshalAs(UnmanagedType.R8)] double inc);

        [DispId(75)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllOutlines();

        /// <summary>
        /// Addresses a component block by building and block index, both 32-bit, in that positional
        /// order.
        /// </summary>
        [DispId(76)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GotoComponentBlock([MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int componentBlockIndex);

        [DispId(77)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentComponentBlockIndex();

        /// <summary>
        /// Despite its name, this returns nothing; any effect happens inside the component.
        /// </summary>
        [DispId(78)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetPreviousView();

        [DispId(79)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetViewRotation([MarshalAs(UnmanagedType.I2)] short rotation);

        [DispId(80)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short UpdateCFDDisplayOptions();

        /// <summary>
        /// Six ref doubles are filled in, and the cell counts arrive as doubles too. A caller
        /// needing a total cell count multiplies and converts them. For example, 40, 30 and 20 give
        /// 24000.
        /// </summary>
        [DispId(81)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetCFDGridStatistics(
            [MarshalAs(UnmanagedType.R8)] ref double numberOfXCells, 
            [MarshalAs(UnmanagedType.R8)] ref double numberOfYCells, 
            [MarshalAs(UnmanagedType.R8)] ref double numberOfZCells, 
            [MarshalAs(UnmanagedType.R8)] ref double requiredMemory, 
            [MarshalAs(UnmanagedType.R8)] ref double availableMemory, 
            [MarshalAs(UnmanagedType.R8)] ref double maximumAspectRatio);

        /// <summary>
        /// In-flow and out-flow come back through two ref doubles, which must be assigned before
        /// the call like the other ref outputs.
        /// </summary>
        [DispId(82)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetCFDFlowBalance([MarshalAs(UnmanagedType.R8)] ref double inFlow, [MarshalAs(UnmanagedType.R8)] ref double outFlow);

        [DispId(83)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateStringMapFile([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// The @ prefix is needed because string is a C# keyword. The argument itself is an
        /// ordinary BSTR.
        /// </summary>
        [DispId(84)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetString([MarshalAs(UnmanagedType.I4)] int index, [MarshalAs(UnmanagedType.BStr)] string @string);

        [DispId(85)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAssemblyLibrary();

        [DispId(86)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentSurfaceOpeningIndex();

        [DispId(87)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateAssemblyInstanceSettings();

        [DispId(88)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentAssemblyInstanceIndex();

        /// <summary>
        /// The object type is returned as a string, so callers compare text rather than a numeric
        /// code.
        /// </summary>
        [DispId(89)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurrentObjectType();

        [DispId(90)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short InitialiseOpenGL();

        /// <summary>
        /// Both selection checks return a short rather than a bool.
        /// </summary>
        [DispId(91)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short OpeningSelectedAtBuildingLevel();

        [DispId(92)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ObjectSelectedAtBuildingLevel();

        [DispId(93)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short InitialiseAssemblyInstance([MarshalAs(UnmanagedType.I4)] int index);

        /// <summary>
        /// The mode is a 32-bit int in both directions. A value from GetEditMode can therefore be
        /// passed back here without a cast, unlike the view type pair.
        /// </summary>
        [DispId(94)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetEditMode([MarshalAs(UnmanagedType.I4)] int mode);

        [DispId(95)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZoneCurrentBlock();

        [DispId(96)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short FloatingPartitionInCurrentBlock();

        [DispId(97)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetEditMode();

        /// <summary>
        /// Source comes before target. Both are 32-bit building indices matched by position.
        /// </summary>
        [DispId(98)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short TransferBuildingObjects([MarshalAs(UnmanagedType.I4)] int sourceBuildingIndex, [MarshalAs(UnmanagedType.I4)] int targetBuildingIndex);

        /// <summary>
        /// Errors are exposed as a count plus an int-indexed getter that returns each error as a
        /// late-bound object. Warnings below use the same pattern.
        /// </summary>
        [DispId(99)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfErrors();

        [DispId(100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetErrorFromIndex(int index);

        [DispId(101)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DestroyDrawingBitmap();

        /// <summary>
        /// Takes a path and an attachment height in R8. The bitmap can later be removed with
        /// DestroyDrawingBitmap, which takes no arguments.
        /// </summary>
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ImportDrawingBitmap([MarshalAs(UnmanagedType.BStr)] string path, [MarshalAs(UnmanagedType.R8)] double attachmentHeight);

        /// <summary>
        /// The transparency is a plain double with default marshaling, which travels as R8.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetDrawingBitmapTransparency(double transparency);

        /// <summary>
        /// The CFD view type is a 32-bit int, while the main SetViewType takes a short.
        /// </summary>
        [DispId(104)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetCFDViewType(int viewType);

        /// <summary>
        /// The log is a count plus a string getter by int index.
        /// </summary>
        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfCFDLogEntries();

        [DispId(106)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCFDLogEntry(int index);

        /// <summary>
        /// Returns a 32-bit int, not a short like most status results in this interface.
        /// </summary>
        [DispId(107)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GenerateCFDBoundaryConditions();

        /// <summary>
        /// Two ref shorts report whether the run has commenced and whether it has converged. The
        /// method itself is void, so the state arrives only through those arguments.
        /// </summary>
        [DispId(108)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetCFDStatus([MarshalAs(UnmanagedType.I2)] ref short commenced, [MarshalAs(UnmanagedType.I2)] ref short converged);

        [DispId(109)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CancelCFDRun();

        [DispId(110)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StartCFDRun();

        /// <summary>
        /// Unlike the other path setters, which return short, this one returns an int.
        /// </summary>
        [DispId(111)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SetCFDProjectPath([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(112)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ReInitialiseCFD();

        [DispId(113)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateCFDSimulationData();

        /// <summary>
        /// Returns the CFD status as a late-bound object, separate from the two-flag GetCFDStatus
        /// call.
        /// </summary>
        [DispId(114)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetCFDStatusObject();

        [DispId(115)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CalculateCFDComfortData();

        [DispId(116)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short UpdateCFDGridRegion();

        [DispId(117)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ReGenerateCFDGrid();

        /// <summary>
        /// Monitor cells are nested. There is a cell count, a name per cell index, an entry count
        /// per cell index, and an entry string addressed by cell index then entry index.
        /// </summary>
        [DispId(118)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfCFDMonitorCells();

        [DispId(119)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCFDMonitorCellName(int index);

        [DispId(120)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberCFDMonitorCellEntries(int index);

        /// <summary>
        /// The cell index is the first argument and the entry index the second. Swapping them
        /// compiles but reads a different entry.
        /// </summary>
        [DispId(121)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCFDMonitorCellEntry(int cellIndex, int entryIndex);

        [DispId(122)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short UpdateCFDMonitorCell();

        [DispId(123)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateCFDSettings();

        [DispId(124)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ReLoadCFDResults();

        [DispId(125)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PauseCFDRun();

        /// <summary>
        /// NewCFDProject and SaveCFDDisplay return 32-bit ints, as do the slice-removal and
        /// attribute-reset calls after them.
        /// </summary>
        [DispId(126)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int NewCFDProject();

        [DispId(127)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SaveCFDDisplay();

        [DispId(128)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CancelCFDComfortCalc();

        [DispId(129)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int RemoveAllSlicesFromCFDDisplay();

        [DispId(130)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int ResetCFDDisplayAttributes();

        /// <summary>
        /// The gbXML file comes back as a late-bound object.
        /// </summary>
        [DispId(131)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetGBXMLFile();

        [DispId(132)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetCFDConvergence();

        /// <summary>
        /// Two strings, model object and decomposition level, are followed by eight positional ints
        /// that run from building down to opening. All ten must be supplied in this order.
        /// </summary>
        [DispId(133)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GoToModelObject([MarshalAs(UnmanagedType.BStr)] string modelObject, [MarshalAs(UnmanagedType.BStr)] string decompositionLevel, [MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int buildingBlockIndex, [MarshalAs(UnmanagedType.I4)] int componentBlockIndex, [MarshalAs(UnmanagedType.I4)] int planeIndex, [MarshalAs(UnmanagedType.I4)] int assemblyInstanceIndex, [MarshalAs(UnmanagedType.I4)] int zoneIndex, [MarshalAs(UnmanagedType.I4)] int surfaceIndex, [MarshalAs(UnmanagedType.I4)] int openingIndex);

        [DispId(134)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetHVACImagePath([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(135)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ExportCFDSliceData([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// The @ prefix on var is allowed although var is only a contextual keyword. The result is
        /// written to the ref double val, alongside the short return.
        /// </summary>
        [DispId(136)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetCFDWeightedMeanValue([MarshalAs(UnmanagedType.I4)] int @var, [MarshalAs(UnmanagedType.R8)] ref double val);

        [DispId(137)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StartCFDLMACalc();

        [DispId(138)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CancelCFDLMACalc();

        /// <summary>
        /// ACE regions share one six-value layout: a start point as x, y, z followed by length,
        /// width and height.
        /// </summary>
        [DispId(139)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfCFDACERegions();

        /// <summary>
        /// Reads a region into six ref doubles. EditCFDACERegion and AddCFDACERegion take the same
        /// six values by value.
        /// </summary>
        [DispId(140)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetCFDACERegion([MarshalAs(UnmanagedType.I4)] int index, [MarshalAs(UnmanagedType.R8)] ref double startX, [MarshalAs(UnmanagedType.R8)] ref double startY, [MarshalAs(UnmanagedType.R8)] ref double startZ, [MarshalAs(UnmanagedType.R8)] ref double length, [MarshalAs(UnmanagedType.R8)] ref double width, [MarshalAs(UnmanagedType.R8)] ref double height);

        [DispId(141)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveCFDACERegion([MarshalAs(UnmanagedType.I4)] int index);

        /// <summary>
        /// For example, a region read with GetCFDACERegion can be shifted by adding 1.0 to startX
        /// and then passed back here under the same index.
        /// </summary>
        [DispId(142)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short EditCFDACERegion([MarshalAs(UnmanagedType.I4)] int index, [MarshalAs(UnmanagedType.R8)] double startX, [MarshalAs(UnmanagedType.R8)] double startY, [MarshalAs(UnmanagedType.R8)] double startZ, [MarshalAs(UnmanagedType.R8)] double length, [MarshalAs(UnmanagedType.R8)] double width, [MarshalAs(UnmanagedType.R8)] double height);

        [DispId(143)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddCFDACERegion([MarshalAs(UnmanagedType.R8)] double startX, [MarshalAs(UnmanagedType.R8)] double startY, [MarshalAs(UnmanagedType.R8)] double startZ, [MarshalAs(UnmanagedType.R8)] double length, [MarshalAs(UnmanagedType.R8)] double width, [MarshalAs(UnmanagedType.R8)] double height);

        /// <summary>
        /// The index has no MarshalAs and travels as a 32-bit integer by default.
        /// </summary>
        [DispId(144)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SelectCFDACERegion(int index);

        [DispId(145)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetBooleanBlockType();

        [DispId(146)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetHVACDataPath([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// Plane, loop, sub-loop and HVAC zone indices are each read by their own call as 32-bit
        /// ints.
        /// </summary>
        [DispId(147)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentPlaneIndex();

        [DispId(148)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentLoopIndex();

        [DispId(149)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentSubLoopComponentIndex();

        [DispId(150)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentHVZoneComponentIndex();

        [DispId(151)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentSubLoopIndex();

        [DispId(152)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentHVZoneGroupIndex();

        /// <summary>
        /// Returns the HVAC object type as a string, in parallel with GetCurrentObjectType for the
        /// model.
        /// </summary>
        [DispId(153)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurrentHVACObjectType();

        [DispId(154)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateHVACSettings();

        [DispId(155)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsValidHVACEditObjectSelected();

        [DispId(156)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetLibraryFilePath([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// The watermark switch is a short with default marshaling. The watermark text is set
        /// separately through SetWatermarkText.
        /// </summary>
        [DispId(157)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetWatermark(short watermarkFlag);

        [DispId(158)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetWatermarkText([MarshalAs(UnmanagedType.BStr)] string text);

        [DispId(159)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentHVACZoneIndex();

        [DispId(160)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetTemporaryFilePath([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// Takes a 16-bit flag with default marshaling, and nothing is returned.
        /// </summary>
        [DispId(161)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetRevitFlag(short flag);

        /// <summary>
        /// Two strings are followed by seven positional ints running from building down to
        /// sub-component, all matched by position.
        /// </summary>
        [DispId(162)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GoToHVACSystemObject([MarshalAs(UnmanagedType.BStr)] string systemObject, [MarshalAs(UnmanagedType.BStr)] string decompositionLevel, [MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int loopIndex, [MarshalAs(UnmanagedType.I4)] int zoneGroupIndex, [MarshalAs(UnmanagedType.I4)] int zoneIndex, [MarshalAs(UnmanagedType.I4)] int subLoopIndex, [MarshalAs(UnmanagedType.I4)] int componentIndex, [MarshalAs(UnmanagedType.I4)] int subComponentIndex);

        [DispId(163)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentZoneSubComponentIndex();

        [DispId(164)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentSubLoopSubCompIndex();

        /// <summary>
        /// Building index comes first and bookmark index second, both 32-bit.
        /// </summary>
        [DispId(165)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateBuildingFromBookmark([MarshalAs(UnmanagedType.I4)] int buildingIndex, [MarshalAs(UnmanagedType.I4)] int bookmarkIndex);

        /// <summary>
        /// Both inclusion switches are shorts passed by position: site obstructions first, internal
        /// partitions second.
        /// </summary>
        [DispId(166)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CreateShadingSurfaceList(short includeSiteObstructions, short includeInternalPartitions);

        /// <summary>
        /// Takes solar azimuth and altitude as arguments, rather than relying on the separate
        /// setters above.
        /// </summary>
        [DispId(167)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DoShadingCalculations(double solarAzimuth, double solarAltitude);

        [DispId(168)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPolygon();

        /// <summary>
        /// Export and import of an HVAC system each take a path BSTR. DestroyHVACSystem takes
        /// nothing and returns a short.
        /// </summary>
        [DispId(169)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ExportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(170)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ImportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(171)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short DestroyHVACSystem();

        [DispId(172)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateShadowVolumes();

        /// <summary>
        /// The answer comes back as a short rather than a bool.
        /// </summary>
        [DispId(173)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ModelContainsOpenManifold();

        [DispId(174)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetBackgroundImagePath([MarshalAs(UnmanagedType.BStr)] string path);

        [DispId(175)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfWarnings();

        /// <summary>
        /// Returns each warning as a late-bound object by int index, following the same pattern as
        /// GetErrorFromIndex.
        /// </summary>
        [DispId(176)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetWarningFromIndex(int index);

        /// <summary>
        /// The path of the data to merge goes in as a BSTR, and a short status comes back.
        /// </summary>
        [DispId(177)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short MergeModelData([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// DispId -552 is the standard COM dispatch identifier for an About box. Hosts can reach
        /// this member through that identifier without knowing the interface.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
        #endregion Methods
    }
}

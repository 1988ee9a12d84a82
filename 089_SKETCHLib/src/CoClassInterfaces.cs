// Pieces of the type library import that the decompiled files lack: the coclass interfaces that
// tlbimp emits beside each class (same IID as the default interface, [CoClass] naming the class), the
// dispinterfaces whose classes exist, and the event interface of the Sketch control.
namespace SKETCHLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because the interface carries both ComImport and CoClass, C# accepts new
    /// SketchDPerimeterBlock(), which creates SketchDPerimeterBlockClass and returns it typed as
    /// this interface.
    /// </summary>
    [ComImport, Guid("F8F23E2E-091F-4614-8C0F-D88BA15B035E"), CoClass(typeof(SketchDPerimeterBlockClass))]
    public interface SketchDPerimeterBlock : ISketchDPerimeterBlock { }

    /// <summary>
    /// Declares no members of its own, so everything callable on a SketchDPlane comes from
    /// ISketchDPlane; removing or renaming the base interface empties this type.
    /// </summary>
    [ComImport, Guid("2EF01CD4-7ED3-42F8-ACEC-6D2A5D497072"), CoClass(typeof(SketchDPlaneClass))]
    public interface SketchDPlane : ISketchDPlane { }

    /// <summary>
    /// Casting a COM object reference to this type makes the runtime QueryInterface the object for
    /// this Guid; if the object does not answer it, the cast throws InvalidCastException.
    /// </summary>
    [ComImport, Guid("1C523EF3-4E32-4970-8D59-1F7249635322"), CoClass(typeof(SketchDPointListClass))]
    public interface SketchDPointList : ISketchDPointList { }

    [ComImport, Guid("74FE52DE-9937-47B5-8B78-3FA1AE8886F7"), CoClass(typeof(SketchDPolygonClass))]
    public interface SketchDPolygon : ISketchDPolygon { }

    [ComImport, Guid("3FD2DF30-D1C4-4D17-B197-3F4ECBC162F4"), CoClass(typeof(SketchDPolygonListClass))]
    public interface SketchDPolygonList : ISketchDPolygonList { }

    /// <summary>
    /// The name given to CoClass must be the class that implements ISketchDRecord; new
    /// SketchDRecord() creates whatever class is named there, so a wrong typeof here yields a
    /// different object.
    /// </summary>
    [ComImport, Guid("D592C6E2-F35A-4080-AC7E-D47D622C9ADF"), CoClass(typeof(SketchDRecordClass))]
    public interface SketchDRecord : ISketchDRecord { }

    [ComImport, Guid("010FE482-9941-4D3E-AAD2-70246A3F1A3B"), CoClass(typeof(SketchDSimpleHVACComponentClass))]
    public interface SketchDSimpleHVACComponent : ISketchDSimpleHVACComponent { }

    [ComImport, Guid("CAFDD009-AE29-11D3-8517-F7F571569940"), CoClass(typeof(SketchDSiteClass))]
    public interface SketchDSite : ISketchDSite { }

    [ComImport, Guid("1741DC64-188B-11D4-8517-C9726A619D25"), CoClass(typeof(SketchDSurfaceClass))]
    public interface SketchDSurface : ISketchDSurface { }

    /// <summary>
    /// No ComImport or Guid, so this is a plain managed interface; C# allows new on an interface
    /// only when it has both ComImport and CoClass, so no SketchDGBXMLMaterial is created through
    /// this name.
    /// </summary>
    [CoClass(typeof(SketchDGBXMLMaterialClass))]
    public interface SketchDGBXMLMaterial : ISketchDGBXMLMaterial { }

    /// <summary>
    /// Declared like SketchDGBXMLMaterial, without ComImport or Guid, so new cannot be used on it
    /// either.
    /// </summary>
    [CoClass(typeof(SketchDGBXMLWindowTypeClass))]
    public interface SketchDGBXMLWindowType : ISketchDGBXMLWindowType { }

    /// <summary>
    /// Same form as the two above: CoClass names SketchDHVACComponentClass, but without ComImport
    /// the name cannot be instantiated.
    /// </summary>
    [CoClass(typeof(SketchDHVACComponentClass))]
    public interface SketchDHVACComponent : ISketchDHVACComponent { }

    [CoClass(typeof(SketchDHVACLoopClass))]
    public interface SketchDHVACLoop : ISketchDHVACLoop { }

    [CoClass(typeof(SketchDHVACNetworkClass))]
    public interface SketchDHVACNetwork : ISketchDHVACNetwork { }

    [ComImport, Guid("2DF0D095-06D2-45A3-8526-5473A6863160"), CoClass(typeof(SketchDAssemblyClass))]
    public interface SketchDAssembly : ISketchDAssembly { }

    [ComImport, Guid("63CE9FA4-08EC-498A-BAFA-774C5E51A87A"), CoClass(typeof(SketchDAssemblyInstanceClass))]
    public interface SketchDAssemblyInstance : ISketchDAssemblyInstance { }

    [ComImport, Guid("4CF75E4E-F0BA-4EA9-912A-D969A94D20D3"), CoClass(typeof(SketchDAssemblyLibraryClass))]
    public interface SketchDAssemblyLibrary : ISketchDAssemblyLibrary { }

    /// <summary>
    /// The name says BridgingLength but the base is ISketchDZoneBridgingLength, so the members
    /// available through this type are exactly that interface's.
    /// </summary>
    [ComImport, Guid("810F9B65-3D82-4713-9101-6436A79E6A17"), CoClass(typeof(SketchDBridgingLengthClass))]
    public interface SketchDBridgingLength : ISketchDZoneBridgingLength { }

    /// <summary>
    /// Inheriting both _DSketch and _DSketchEvents_Event lets one variable of type Sketch call the
    /// control's dispatch methods and attach handlers to its events; new Sketch() creates
    /// SketchClass.
    /// </summary>
    [ComImport, Guid("247098F6-4D30-437E-997C-EA7DC76B25C1"), CoClass(typeof(SketchClass))]
    public interface Sketch : _DSketch, _DSketchEvents_Event { }

    [ComImport, Guid("30B426E7-F5A8-11D3-8517-9DA88878664A"), CoClass(typeof(SketchDBuildingClass))]
    public interface SketchDBuilding : ISketchDBuilding { }

    [ComImport, Guid("F54581AC-30D6-4DA4-8781-F7AE31FA58AC"), CoClass(typeof(SketchDCFDStatusClass))]
    public interface SketchDCFDStatus : ISketchDCFDStatus { }

    [ComImport, Guid("61FB26CB-FB50-4022-9934-F38E11928CD3"), CoClass(typeof(SketchDComponentBlockClass))]
    public interface SketchDComponentBlock : ISketchDComponentBlock { }

    /// <summary>
    /// Like the other interfaces without ComImport, this only records
    /// SketchDHVACOperationRangeClass; its members come from ISketchDHVACOperationRange declared
    /// below.
    /// </summary>
    [CoClass(typeof(SketchDHVACOperationRangeClass))]
    public interface SketchDHVACOperationRange : ISketchDHVACOperationRange { }

    [ComImport, Guid("9EE8DD40-FA63-422D-9014-86ED8CF9FFD1"), CoClass(typeof(SketchDHVACOperationSchemeClass))]
    public interface SketchDHVACOperationScheme : ISketchDHVACOperationScheme { }

    [ComImport, Guid("AF194576-F112-450D-B8FC-652E48E8E31B"), CoClass(typeof(SketchDHVACSubLoopClass))]
    public interface SketchDHVACSubLoop : ISketchDHVACSubLoop { }

    [ComImport, Guid("63532364-71BF-4A58-BE5A-1543BA1EA990"), CoClass(typeof(SketchDHVACZoneClass))]
    public interface SketchDHVACZone : ISketchDHVACZone { }

    [ComImport, Guid("625C3AF5-80FC-4BCA-8FCD-0606A3399792"), CoClass(typeof(SketchDHVACZoneGroupClass))]
    public interface SketchDHVACZoneGroup : ISketchDHVACZoneGroup { }

    [ComImport, Guid("60631F21-CD86-4BBD-BD5C-87FCB8A3A84A"), CoClass(typeof(SketchDOpenGLInfoClass))]
    public interface SketchDOpenGLInfo : ISketchDOpenGLInfo { }

    [ComImport, Guid("60383280-9D6F-4D46-95CA-A21E5F9B1EAA"), CoClass(typeof(SketchDOpeningClass))]
    public interface SketchDOpening : ISketchDOpening { }

    [ComImport, Guid("072067BB-5644-4B71-AE90-DA4D90B6F9D4"), CoClass(typeof(SketchDTableClass))]
    public interface SketchDTable : ISketchDTable { }

    [ComImport, Guid("5658AD37-153A-4588-8262-96DD2413503C"), CoClass(typeof(SketchDTemplatesClass))]
    public interface SketchDTemplates : ISketchDTemplates { }

    [ComImport, Guid("C88AC8B7-5CF7-4004-84E3-E9610A72A073"), CoClass(typeof(SketchDWarningClass))]
    public interface SketchDWarning : ISketchDWarning { }

    [ComImport, Guid("30B426E1-F5A8-11D3-8517-9DA88878664A"), CoClass(typeof(SketchDZoneClass))]
    public interface SketchDZone : ISketchDZone { }

    /// <summary>
    /// Unlike its neighbours this name has no D, while its base is ISketchDAdjacency and its class
    /// SketchAdjacencyClass, so all three names must be written exactly as declared.
    /// </summary>
    [ComImport, Guid("3BB2DF62-190B-11D4-8517-A17B1ED0E723"), CoClass(typeof(SketchAdjacencyClass))]
    public interface SketchAdjacency : ISketchDAdjacency { }

    /// <summary>Coclass interface of the gbXML file object; the control hands it out from GetGBXMLFile and no class of it is imported.</summary>
    [ComImport, Guid("7D878D91-B3AA-46BA-8FAF-5C35325298CD")]
    public interface SketchDGBXMLFile : ISketchDGBXMLFile { }

    /// <summary>Event interface that tlbimp pairs with _DSketchEvents; its events are reached through the add_/remove_ methods of _DSketchEvents_EventProvider.</summary>
    [ComVisible(false), ComEventInterface(typeof(_DSketchEvents), typeof(_DSketchEvents_EventProvider))]
    public interface _DSketchEvents_Event { }

    /// <summary>Dispatch interface of SketchDGBXMLMaterialClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDGBXMLMaterial {
        /// <summary>
        /// InterfaceIsIDispatch makes every call go through IDispatch::Invoke with the DispId, so
        /// the number, not the method's name or position, decides what the object runs; a number
        /// the object does not know fails with a COMException.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetID();
        /// <summary>
        /// The result comes back as a BSTR and is handed to the caller as a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDescription();
        /// <summary>
        /// InternalCall says the body is supplied by the runtime's COM interop rather than by
        /// managed code; these members have no implementation of their own.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        double GetThickness();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        double GetRVal();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        double GetConductivity();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        double GetDensity();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        double GetSpecificHeatCapacity();
    }

    /// <summary>Dispatch interface of SketchDGBXMLWindowTypeClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDGBXMLWindowType {
        /// <summary>
        /// DispIds are numbered per interface: 1 to 3 mean GetID, GetName and GetDescription here
        /// as on ISketchDGBXMLMaterial, but 4 is GetUValue here and GetThickness there.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetID();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDescription();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        double GetUValue();
        /// <summary>
        /// The count returned here bounds the index passed to GetSolarHeatGainCoefficientFromIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        int GetNumberOfSolarHeatGainCoefficients();
        /// <summary>
        /// The coefficient is returned as a string rather than a double, so a caller that needs a
        /// number must convert it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetSolarHeatGainCoefficientFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        double GetTransmittance();
    }

    /// <summary>Dispatch interface of SketchDHVACComponentClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDHVACComponent {
        /// <summary>
        /// On a variable of this interface type, GetType() resolves to this DispId 1 method
        /// returning int and hides object.GetType; cast to object to get the System.Type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        int GetType();
        /// <summary>
        /// Attributes are read and written by name, with both name and value passed as strings;
        /// IsEditableAttribute at DispId 18 takes the same kind of name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        /// <summary>
        /// SetAttribute returns a short status rather than throwing through a return type of its
        /// own; the caller gets the number as is.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        /// <summary>
        /// The count from GetNumberOfSubComponents bounds the index passed to
        /// GetSubComponentFromIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int GetNumberOfSubComponents();
        /// <summary>
        /// The sub-component arrives as an IDispatch object typed as object; the caller casts it to
        /// the interface it expects, which queries the object for that interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSubComponentFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        void UpdateAttributeData();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSelectedSubComponent();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        short SetFanCoilUnitOutdoorAirSupply(short outdoorAirSupply);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        int GetAHUFanType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        short SetAHUFanType(int fanType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        int GetPlenumZoneHandle();
        /// <summary>
        /// A plenum zone is passed as an int handle, the same kind of value GetPlenumZoneHandle
        /// returns, not as a zone object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        short SetPlenumZoneHandle(int zoneHandle);
        /// <summary>
        /// SetType returns nothing, unlike the short-returning setters around it, so there is no
        /// result to check after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        void SetType(int type);
        /// <summary>
        /// Heating and cooling priority come as setter/getter pairs at DispIds 14 to 17, taking and
        /// returning int values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        short SetHeatingPriority(int heatingPriority);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        short SetCoolingPriority(int coolingPriority);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        int GetHeatingPriority();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        int GetCoolingPriority();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        short IsEditableAttribute([MarshalAs(UnmanagedType.BStr)] string attribute);
        /// <summary>
        /// Zone lists travel as single strings, not as collections of zone objects; GetZoneList and
        /// UpdateZoneList at DispIds 25 and 26 use the same form of value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAvailableZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        short ShowCoilController();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        int GetLoopType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        short ContainsWaterHeatingCoil();
        /// <summary>
        /// GetParentSubLoop and GetParentComponent lead upward from a component to what contains
        /// it, each returned as an IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetParentSubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetParentComponent();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        short UpdateZoneList([MarshalAs(UnmanagedType.BStr)] string zoneList);
        /// <summary>
        /// Plant and air loops reached from a component are returned as untyped IDispatch objects,
        /// like every other object result in these interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetConnectingPlantLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetConnectingAirLoop();
    }

    /// <summary>Dispatch interface of SketchDHVACLoopClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDHVACLoop {
        /// <summary>
        /// A loop gives its demand and supply sub-loops by name at DispIds 1 and 2;
        /// GetSubLoopFromIndex at DispId 10 reaches sub-loops by index.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetDemandSubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSupplySubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        /// <summary>
        /// Hides object.GetType in the same way as ISketchDHVACComponent.GetType, but here the call
        /// goes to DispId 5.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        int GetType();
        /// <summary>
        /// The scheme count here bounds the index for GetOperationSchemeFromIndex;
        /// SetNumberOfOperationSchemes takes a count and returns no result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        int GetNumberOfOperationSchemes();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetOperationSchemeFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void SetNumberOfOperationSchemes(int numberOfSchemes);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetOperationEquipmentList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSubLoopFromIndex(int index);
        /// <summary>
        /// Equipment lists of a scheme are addressed by a scheme index and a range index together;
        /// the setter at DispId 12 takes the same two indexes plus the list string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetOperationSchemeEquipmentList(int schemeIndex, int rangeIndex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        short SetOperationSchemeEquipmentList(int schemeIndex, int rangeIndex, [MarshalAs(UnmanagedType.BStr)] string equipmentList);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        int GetLoopTemperatureType();
        /// <summary>
        /// IsEditableAttribute appears here at DispId 14 and on ISketchDHVACComponent at DispId 18,
        /// so each declaration must keep its own number.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        short IsEditableAttribute([MarshalAs(UnmanagedType.BStr)] string attribute);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        void UpdateAttributeData();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        int GetPlantLoopType();
        /// <summary>
        /// IsUnitarySystem and IsDualDuctAirLoop return short, not bool, so C# will not use the
        /// result directly as a condition; compare it with a number.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        short IsUnitarySystem();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        short IsDualDuctAirLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetVRFAirConditioner();
    }

    /// <summary>Dispatch interface of SketchDHVACNetworkClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDHVACNetwork {
        /// <summary>
        /// Loops and zone groups of a network are each listed by a count and an index getter, and
        /// separately by the currently selected one at DispIds 5 and 6.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        int GetNumberOfLoops();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetLoopFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        int GetNumberOfZoneGroups();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetZoneGroupFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSelectedLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object GetSelectedZoneGroup();
        /// <summary>
        /// Schedule and curve IDs, like the zone and collector lists below, come back as one string
        /// each.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetScheduleIDList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        short UnrestrictedAirLoopFlowType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurveIDList();
        /// <summary>
        /// RemoveInvalidZones takes no arguments and returns nothing, so its effect can only be
        /// seen by reading the zone lists again.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        void RemoveInvalidZones();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetBuildingZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAvailableZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAvailableWaterOutletZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAvailableSolarCollectorList();
    }

    /// <summary>Dispatch interface of SketchDHVACOperationRangeClass, with the members that class declares.</summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDHVACOperationRange {
        
        /// <summary>
        /// The fully qualified attribute names mean the same as the short forms used above; here
        /// SetAttribute has DispId 1 and GetAttribute 2, the reverse of the order used on the other
        /// interfaces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        short SetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attribute);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName);
        
        /// <summary>
        /// The equipment list of a range is read and written as one string through GetEquipmentList
        /// and SetEquipmentList at DispIds 3 and 4.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetEquipmentList();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        short SetEquipmentList([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string equipmentList);
    }
}

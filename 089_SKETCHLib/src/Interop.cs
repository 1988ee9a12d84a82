/*
 * Declares managed wrappers for five COM classes that describe building material, window type and
 * HVAC network data. The classes hold no managed logic. Each method is an extern InternalCall, so
 * the runtime forwards it to the COM object created from the class's Guid. The network hands out
 * loops and zone groups, loops hand out sub-loops and operation schemes, and components hand out
 * sub-components, parents and connected loops, so callers walk downward from a network object.
 * Strings cross the boundary as BSTR and objects as IDispatch, and many lists come back packed
 * into a single string whose format the COM server decides.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Creatable COM coclass: constructing it with new activates the COM object registered under
    /// this Guid. With ClassInterfaceType.None no class interface is generated, so callers reach
    /// the members through the ISketchDGBXMLMaterial or SketchDGBXMLMaterial interfaces listed in
    /// the declaration. All members here are getters, so the class exposes no way to change a
    /// material.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("17595497-E94C-415E-8A10-208458B4D272")]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class SketchDGBXMLMaterialClass : ISketchDGBXMLMaterial, SketchDGBXMLMaterial
    {
        /// <summary>
        /// DispId sets the dispatch number that late-bound callers use through IDispatch. The BStr
        /// return is turned into a managed string by the marshaler. Because of PreserveSig, the
        /// declared return value is the native return as is, with no HRESULT turned into an
        /// exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetID();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetName();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDescription();
        /// <summary>
        /// The double passes through unchanged. No unit conversion or range check happens on the
        /// managed side, so the units and meaning of zero come from the COM server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern double GetThickness();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern double GetRVal();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern double GetConductivity();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern double GetDensity();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern double GetSpecificHeatCapacity();
    }
    
    /// <summary>
    /// Creatable coclass for window type data, activated through this Guid and reached through its
    /// listed interfaces. Like the material class it exposes getters only, including an indexed set
    /// of solar heat gain coefficients.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("D7B755A5-CAE4-4891-B699-3C7FFC1FD66F")]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class SketchDGBXMLWindowTypeClass : ISketchDGBXMLWindowType, SketchDGBXMLWindowType
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetID();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetName();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDescription();
        /// <summary>
        /// The value is returned unchanged from the COM object, and nothing here checks it against
        /// the transmittance or coefficient values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern double GetUValue();
        /// <summary>
        /// Reports how many entries GetSolarHeatGainCoefficientFromIndex can be asked for. Read it
        /// before indexing, because this wrapper checks no bounds.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern int GetNumberOfSolarHeatGainCoefficients();
        /// <summary>
        /// Each coefficient comes back as a string, not a double, so callers must parse it
        /// themselves. Whether the index starts at zero, and what an out-of-range index does, is up
        /// to the COM server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetSolarHeatGainCoefficientFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern double GetTransmittance();
    }
    
    /// <summary>
    /// Creatable coclass for one HVAC component. The COM server keeps the component's state, and
    /// the managed object forwards every read and write to it. Components form a tree:
    /// sub-components go down, GetParentComponent and GetParentSubLoop go up, and the connecting
    /// loop getters cross to other loops.
    /// </summary>
    [ComImport()]
    [Guid("BB9B0E7A-6996-45B0-A992-1B44C247E5D4")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class SketchDHVACComponentClass : ISketchDHVACComponent, SketchDHVACComponent
    {
        /// <summary>
        /// Its int return differs from object.GetType, so it hides that method. Called on a
        /// variable typed as this class, it returns the COM type code. Called through an object
        /// reference, it still returns System.Type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern int GetType();
        /// <summary>
        /// Attributes are looked up by name and returned as strings. The names the server accepts
        /// are not listed here, so a caller must know them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        /// <summary>
        /// The status comes back as a short. Because of PreserveSig nothing is thrown on failure,
        /// so callers must check the value themselves. IsEditableAttribute can be asked first
        /// whether a name may be set.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern int GetNumberOfSubComponents();
        /// <summary>
        /// The child comes back as an IDispatch-wrapped object typed as object. Callers cast it to
        /// the component interface they need, and use GetNumberOfSubComponents as the count.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSubComponentFromIndex(int index);
        /// <summary>
        /// Returns nothing, and with PreserveSig no HRESULT is turned into an exception, so the
        /// caller gets no sign of whether the refresh worked.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void UpdateAttributeData();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSelectedSubComponent();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short SetFanCoilUnitOutdoorAirSupply(short outdoorAirSupply);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern int GetAHUFanType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short SetAHUFanType(int fanType);
        /// <summary>
        /// The handle is a raw int from the server, and SetPlenumZoneHandle takes the same kind of
        /// value. Nothing on the managed side checks that it names an existing zone.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern int GetPlenumZoneHandle();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern short SetPlenumZoneHandle(int zoneHandle);
        /// <summary>
        /// Unlike the other setters it returns void, so a rejected type code cannot be detected
        /// from this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void SetType(int type);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern short SetHeatingPriority(int heatingPriority);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern short SetCoolingPriority(int coolingPriority);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern int GetHeatingPriority();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern int GetCoolingPriority();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern short IsEditableAttribute([MarshalAs(UnmanagedType.BStr)] string attribute);
        /// <summary>
        /// The whole list arrives as one string. How its entries are separated is decided by the
        /// COM server, not parsed here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAvailableZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern short ShowCoilController();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern int GetLoopType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern short ContainsWaterHeatingCoil();
        /// <summary>
        /// Walks upward in the tree. The returned IDispatch object must be cast by the caller, and
        /// the wrapper does not say what comes back for a component with no parent sub-loop.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetParentSubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetParentComponent();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetZoneList();
        /// <summary>
        /// Takes a list string in the same packed form the zone list getters return, and reports a
        /// short status that the caller must check.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        public virtual extern short UpdateZoneList([MarshalAs(UnmanagedType.BStr)] string zoneList);
        /// <summary>
        /// Crosses from this component to the plant loop it connects to. The result is an IDispatch
        /// object that callers cast to the loop interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetConnectingPlantLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetConnectingAirLoop();
    }
    
    /// <summary>
    /// Creatable coclass for one HVAC loop. It is split into demand and supply sub-loops and holds
    /// operation schemes that are reached by index. As with components, attributes are read and
    /// written by name as strings, with short status returns.
    /// </summary>
    [ComImport()]
    [Guid("87522DAA-3E02-41F7-9395-D3A7881A163C")]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class SketchDHVACLoopClass : ISketchDHVACLoop, SketchDHVACLoop
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetDemandSubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSupplySubLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        /// <summary>
        /// Like the component class, this int-returning GetType hides object.GetType when called
        /// through a variable typed as this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern int GetType();
        /// <summary>
        /// Gives the bound for GetOperationSchemeFromIndex. After SetNumberOfOperationSchemes
        /// changes the count, re-read it before indexing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern int GetNumberOfOperationSchemes();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetOperationSchemeFromIndex(int index);
        /// <summary>
        /// Returns void, so a refused count cannot be seen here. Reading
        /// GetNumberOfOperationSchemes afterward shows what the server kept.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void SetNumberOfOperationSchemes(int numberOfSchemes);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetOperationEquipmentList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSubLoopFromIndex(int index);
        /// <summary>
        /// Takes two indexes, a scheme and a range within that scheme, and the equipment list is
        /// returned as one string. Neither index is checked on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetOperationSchemeEquipmentList(int schemeIndex, int rangeIndex);
        /// <summary>
        /// Writes back a list for the same scheme and range pair used by
        /// GetOperationSchemeEquipmentList, and returns a short status.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern short SetOperationSchemeEquipmentList(int schemeIndex, int rangeIndex, [MarshalAs(UnmanagedType.BStr)] string equipmentList);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern int GetLoopTemperatureType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern short IsEditableAttribute([MarshalAs(UnmanagedType.BStr)] string attribute);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern void UpdateAttributeData();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern int GetPlantLoopType();
        /// <summary>
        /// The yes or no answer comes back as a short, not a bool, so callers compare it
        /// themselves. The same holds for IsDualDuctAirLoop.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern short IsUnitarySystem();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern short IsDualDuctAirLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetVRFAirConditioner();
    }
    
    /// <summary>
    /// Creatable coclass at the top of the navigation. From here callers reach loops and zone
    /// groups by index or by current selection, and network-wide lists such as schedules, curves,
    /// zones and solar collectors come back as packed strings.
    /// </summary>
    [ComImport()]
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("8A0C51B7-37BC-4651-A6B1-CB9063FF46CB")]
    public class SketchDHVACNetworkClass : ISketchDHVACNetwork, SketchDHVACNetwork
    {
        /// <summary>
        /// Gives the bound for GetLoopFromIndex. Each loop returned there is an IDispatch object
        /// that callers cast to the loop interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern int GetNumberOfLoops();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetLoopFromIndex(int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern int GetNumberOfZoneGroups();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetZoneGroupFromIndex(int index);
        /// <summary>
        /// Returns whatever the COM side currently marks as selected. The wrapper does not show
        /// what comes back when nothing is selected.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSelectedLoop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSelectedZoneGroup();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetScheduleIDList();
        /// <summary>
        /// Although its name reads like an action, it returns a short value like the other status
        /// and flag members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short UnrestrictedAirLoopFlowType();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetCurveIDList();
        /// <summary>
        /// Changes the server-side network and returns nothing. Zone lists fetched before this call
        /// may no longer match, so fetch them again afterward.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void RemoveInvalidZones();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetBuildingZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAvailableZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAvailableWaterOutletZoneList();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAvailableSolarCollectorList();
    }
}

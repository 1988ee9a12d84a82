' Two flat record classes hold a large set of named values as public fields with initial values,
' and the only logic is a copy method. IDatasetGS stores most fractional numbers as Double, while
' IDatasetPT stores them as Decimal, adds some fields of its own and can duplicate itself through
' Clone. Both list an I-prefixed block of fields before an O-prefixed block, and most quantities
' come as pairs ending in s and w, so a change to one side usually needs the matching change to
' the other. The two classes share most field names but not all types, so moving values between
' them needs a conversion for each field.
Imports System.Collections.Generic
Imports Newtonsoft.Json

''' <summary>
''' Every numeric field starts at 0 and every string field at an empty string, so a new instance can
''' be read at once without checking for Nothing; ActualProd is the one member left as Nothing.
''' Whole-number fields are Integer and the fractional ones are Double, apart from the four ONV
''' fields, which are Decimal.
''' </summary>
Friend Class IDatasetGS
    Public IActives As Integer = 0
Public IActivew As Integer = 0
Public IBDmp As Integer = 0
Public IBMode As Integer = 0
Public IBPos As Integer = 0
Public IBPosSf As Integer = 0
Public IBPres As Double = 0
Public IBSea As Double = 0
Public IBWidth As Double = 0
Public ICasDim As Double = 0
Public ICDmp As Integer = 0
Public ICWall As Integer = 0
Public IDesign As Integer = 0
Public IDMode As Integer = 0
Public IDParts As Integer = 0
Public IEtaDs As Double = 0
Public IEtaDw As Double = 0
Public IEtaWs As Double = 0
Public IEtaWw As Double = 0
''' <summary>
''' Strings default to an empty string rather than Nothing, so string methods such as Length or Trim
''' can be called on a fresh instance without a null check.
''' </summary>
Public IFamily As String = ""
Public IFLim As Integer = 0
Public IHClass As Integer = 0
Public IInstall As Integer = 0
Public ILeakT As Integer = 0
Public IM1s As Double = 0
Public IM1w As Double = 0
Public IM2s As Double = 0
Public IM2w As Double = 0
''' <summary>
''' INSize is a String here but an Integer in IDatasetPT. Copying it across needs parsing, and
''' converting the empty default with CInt throws an InvalidCastException, so the unset case has to
''' be handled first.
''' </summary>
Public INSize As String = ""
Public IPDist As String = ""
Public IPmax1 As Double = 0
Public IPmax2 As Double = 0
Public IPmaxD As Double = 0
Public IProduct As String = ""
Public IF11s As Double = 0
Public IF11w As Double = 0
Public IF21s As Double = 0
Public IF21w As Double = 0
Public IS1s As Double = 0
Public IS1w As Double = 0
Public IS2s As Double = 0
Public IS2w As Double = 0
Public ISCode As String = ""
''' <summary>
''' ISeries has the same String-versus-Integer mismatch with IDatasetPT as INSize, including the
''' failure on an empty default.
''' </summary>
Public ISeries As String = ""
Public ISPack As Integer = 0
Public IT11s As Double = 0
Public IT11w As Double = 0
Public IT21s As Double = 0
Public IT21w As Double = 0
Public ITLen As Double = 0
Public IV1s As Double = 0
Public IV1w As Double = 0
Public IV2s As Double = 0
Public IV2w As Double = 0
''' <summary>
''' These four Decimal fields sit in a class that is otherwise Double. In Visual Basic, arithmetic
''' that mixes Decimal with Double produces a Double, so an expression such as ONV1s + OV1s loses
''' Decimal exactness unless one side is converted explicitly.
''' </summary>
Public ONV1s As Decimal = 0
Public ONV1w As Decimal = 0
Public ONV2s As Decimal = 0
Public ONV2w As Decimal = 0
Public OBDmpF As Double = 0
Public OBdPas As Double = 0
Public OBdPaw As Double = 0
Public OBPos As Integer = 0
Public OBVels As Double = 0
Public OBVelw As Double = 0
Public OBWidth As Double = 0
Public OCDmpF As Double = 0
Public OCode As String = ""
Public OCWat1s As Double = 0
Public OCWat1w As Double = 0
Public OCWat2s As Double = 0
Public OCWat2w As Double = 0
Public ODimA As Double = 0
Public ODimB As Double = 0
Public ODimC As Double = 0
Public ODimD As Double = 0
Public ODimE As Double = 0
Public ODimF As Double = 0
Public ODimG As Double = 0
Public ODParts As Integer = 0
Public ODPdry1s As Double = 0
Public ODPdry1w As Double = 0
Public ODPdry2s As Double = 0
Public ODPdry2w As Double = 0
Public ODPwet1s As Double = 0
Public ODPwet1w As Double = 0
Public ODPwet2s As Double = 0
Public ODPwet2w As Double = 0
Public OEnCoe As Double = 0
Public OEnEff As Double = 0
Public OEnHClass As Integer = 0
Public OEtaD1s As Double = 0
Public OEtaD1w As Double = 0
Public OEtaD2s As Double = 0
Public OEtaD2w As Double = 0
Public OEtaH1s As Double = 0
Public OEtaH1w As Double = 0
Public OEtaH2s As Double = 0
Public OEtaH2w As Double = 0
Public OEtaW1s As Double = 0
Public OEtaW1w As Double = 0
Public OEtaW2s As Double = 0
Public OEtaW2w As Double = 0
Public OFamily As String = ""
Public OFBtyp As Integer = 0
Public OH11s As Double = 0
Public OH11w As Double = 0
Public OH12s As Double = 0
Public OH12w As Double = 0
Public OH21s As Double = 0
Public OH21w As Double = 0
Public OH22s As Double = 0
Public OH22w As Double = 0
Public OM1s As Double = 0
Public OM1w As Double = 0
Public OM2s As Double = 0
Public OM2w As Double = 0
Public ONSize As String = ""
Public OPDistC As String = ""
Public OPDistm As Double = 0
Public OPLat1s As Double = 0
Public OPLat1w As Double = 0
Public OPLat2s As Double = 0
Public OPLat2w As Double = 0
Public OProduct As String = ""
Public OPSen1s As Double = 0
Public OPSen1w As Double = 0
Public OPSen2s As Double = 0
Public OPSen2w As Double = 0
Public OPTot1s As Double = 0
Public OPTot1w As Double = 0
Public OPTot2s As Double = 0
Public OPTot2w As Double = 0
Public OF11s As Double = 0
Public OF11w As Double = 0
Public OF12s As Double = 0
Public OF12w As Double = 0
Public OF21s As Double = 0
Public OF21w As Double = 0
Public OF22s As Double = 0
Public OF22w As Double = 0
Public OS11s As Double = 0
Public OS11w As Double = 0
Public OS21s As Double = 0
Public OS21w As Double = 0
Public OS12s As Double = 0
Public OS12w As Double = 0
Public OS22s As Double = 0
Public OS22w As Double = 0
Public OT11s As Double = 0
Public OT11w As Double = 0
Public OT12s As Double = 0
Public OT12w As Double = 0
Public OT21s As Double = 0
Public OT21w As Double = 0
Public OT22s As Double = 0
Public OT22w As Double = 0
Public OTLen As Double = 0
''' <summary>
''' OTfrz is a Double here, but IDatasetPT declares it with no type, so there it can hold any value
''' and starts as Nothing instead of 0.
''' </summary>
Public OTfrz As Double = 0
Public OV1s As Double = 0
Public OV1w As Double = 0
Public OV2s As Double = 0
Public OV2w As Double = 0
Public OVel1s As Double = 0
Public OVel1w As Double = 0
Public OVel2s As Double = 0
Public OVel2w As Double = 0
Public OX11s As Double = 0
Public OX11w As Double = 0
Public OX12s As Double = 0
Public OX12w As Double = 0
Public OX21s As Double = 0
Public OX21w As Double = 0
Public OX22s As Double = 0
Public OX22w As Double = 0
Public OPackW As Double = 0
Public OPackH As Double = 0
Public OPackL As Double = 0
Public OPrice As Double = 0
Public OWeight As Double = 0
Public OCalc As Integer = 0
Public OVersion As String = ""
Public ORState As String = ""
Public ORType As Integer = 0
Public ORInfo As String = ""
Public ORArgs As String = ""
Public OEATRw As Double = 0
Public OOACFw As Double = 0
Public OEATRs As Double = 0
Public OOACFs As Double = 0
Public ODPdifP As Double = 0
Public ODPdifR As Double = 0
Public OEnEff16 As Double = 0
Public OEnEff18 As Double = 0
Public OEnPel16 As Double = 0
Public OEnPel18 As Double = 0
Public OEtaS1s As Double = 0
Public OEtaS1w As Double = 0
Public OEtaS2s As Double = 0
Public OEtaS2w As Double = 0
Public OPackKg As Double = 0
Public OTxKey As String = ""
Public OValuta As String = ""
Public OZnKey As String = ""
Public OBCode As String = ""
Public ODPNom As Double = 0
Public OLClass As Integer = 0
Public OErP As Integer = 0

    ''' <summary>
    ''' ActualProd has no initializer, so it is Nothing until code assigns a dictionary; adding to
    ''' it first throws a NullReferenceException. A dictionary built with the parameterless
    ''' constructor compares keys case-sensitively, so "Code" and "code" are separate entries, and
    ''' its Object values must be cast on read.
    ''' </summary>
    Public ActualProd As Dictionary(Of String, Object)
End Class
''' <summary>
''' IDatasetPT mirrors IDatasetGS but keeps fractional values as Decimal, which stores decimal
''' fractions exactly: 0.1 + 0.2 is exactly 0.3 as Decimal, but 0.30000000000000004 as Double. It
''' has no ActualProd dictionary and adds the IPDif, IW and OW fields.
''' </summary>
Class IDatasetPT
    public IActives As Integer = 0
    public IActivew As Integer = 0
    public IBDmp As Integer = 0
    public IBMode As Integer = 0
    public IBPos As Integer = 0
    public IBPosSf As Integer = 0
    public IBPres As Decimal = 0
    public IBSea As Decimal = 0
    public IBWidth As Decimal = 0
    public ICasDim As Decimal = 0
    public ICDmp As Integer = 0
    public ICWall As Integer = 0
    public IDesign As Integer = 0
    public IDMode As Integer = 0
    public IDParts As Integer = 0
    public IEtaDs As Decimal = 0
    public IEtaDw As Decimal = 0
    public IEtaWs As Decimal = 0
    public IEtaWw As Decimal = 0
    public IFamily As String = ""
    public IFLim As Integer = 0
    public IHClass As Integer = 0
    public IInstall As Integer = 0
    public ILeakT As Integer = 0
    public IM1s As Decimal = 0
    public IM1w As Decimal = 0
    public IM2s As Decimal = 0
    public IM2w As Decimal = 0
    ''' <summary>
    ''' INSize is an Integer here and defaults to 0, so a zero cannot be told apart from a value
    ''' that was never set.
    ''' </summary>
    public INSize As Integer = 0
    public IPDist As String = ""
    public IPmax1 As Decimal = 0
    public IPmax2 As Decimal = 0
    public IPmaxD As Decimal = 0
    public IProduct As String = ""
    ''' <summary>
    ''' These fields have no As clause, so they are typed Object and start as Nothing rather than 0;
    ''' this compiles only with Option Strict Off. Code that reads them must allow for Nothing, and
    ''' a Decimal assigned to them is stored boxed.
    ''' </summary>
    public IF11s = Nothing
    public IF11w = Nothing
    public IF21s = Nothing
    public IF21w = Nothing
    public IS1s As Decimal = 0
    public IS1w As Decimal = 0
    public IS2s As Decimal = 0
    public IS2w As Decimal = 0
    public ISCode As String = ""
    ''' <summary>
    ''' ISeries is an Integer here against a String in IDatasetGS, so non-numeric text from the
    ''' other class cannot be carried over.
    ''' </summary>
    public ISeries As Integer = 0
    public ISPack As Integer = 0
    public IT11s As Decimal = 0
    public IT11w As Decimal = 0
    public IT21s As Decimal = 0
    public IT21w As Decimal = 0
    public ITLen As Decimal = 0
    public IV1s As Decimal = 0
    public IV1w As Decimal = 0
    public IV2s As Decimal = 0
    public IV2w As Decimal = 0
    ''' <summary>
    ''' IPDifs and IPDifw exist only in this class; IDatasetGS has no counterpart, so a value copied
    ''' from there leaves them at 0.
    ''' </summary>
    public IPDifs as Decimal = 0
    public IPDifw as Decimal = 0
    ''' <summary>
    ''' The IW quartet is untyped like the IF quartet above and has no counterpart in IDatasetGS, so
    ''' after a copy from that class these fields remain Nothing.
    ''' </summary>
    public IW11s = Nothing
    public IW11w = Nothing
    public IW21s = Nothing
    public IW21w = Nothing
    public OBDmpF As Decimal = 0
    public OBdPas As Decimal = 0
    public OBdPaw As Decimal = 0
    public OBPos As Integer = 0
    public OBVels As Decimal = 0
    public OBVelw As Decimal = 0
    public OBWidth As Decimal = 0
    public OCDmpF As Decimal = 0
    public OCode As String = ""
    public OCWat1s As Decimal = 0
    public OCWat1w As Decimal = 0
    public OCWat2s As Decimal = 0
    public OCWat2w As Decimal = 0
    public ODimA As Decimal = 0
    public ODimB As Decimal = 0
    public ODimC As Decimal = 0
    public ODimD As Decimal = 0
    public ODimE As Decimal = 0
    public ODimF As Decimal = 0
    public ODimG As Decimal = 0
    public ODParts As Integer = 0
    public ODPdry1s As Decimal = 0
    public ODPdry1w As Decimal = 0
    public ODPdry2s As Decimal = 0
    public ODPdry2w As Decimal = 0
    public ODPwet1s As Decimal = 0
    public ODPwet1w As Decimal = 0
    public ODPwet2s As Decimal = 0
    public ODPwet2w As Decimal = 0
    public OEnCoe As Decimal = 0
    public OEnEff As Decimal = 0
    public OEnHClass As Integer = 0
    public OEtaD1s As Decimal = 0
    public OEtaD1w As Decimal = 0
    public OEtaD2s As Decimal = 0
    public OEtaD2w As Decimal = 0
    public OEtaH1s As Decimal = 0
    public OEtaH1w As Decimal = 0
    public OEtaH2s As Decimal = 0
    public OEtaH2w As Decimal = 0
    public OEtaW1s As Decimal = 0
    public OEtaW1w As Decimal = 0
    public OEtaW2s As Decimal = 0
    public OEtaW2w As Decimal = 0
    public OFamily As String = ""
    public OFBtyp As Integer = 0
    public OH11s As Decimal = 0
    public OH11w As Decimal = 0
    public OH12s As Decimal = 0
    public OH12w As Decimal = 0
    public OH21s As Decimal = 0
    public OH21w As Decimal = 0
    public OH22s As Decimal = 0
    public OH22w As Decimal = 0
    public OM1s As Decimal = 0
    public OM1w As Decimal = 0
    public OM2s As Decimal = 0
    public OM2w As Decimal = 0
    public ONSize As Integer = 0
    public OPDistC As String = ""
    public OPDistm As Decimal = 0
    public OPLat1s As Decimal = 0
    public OPLat1w As Decimal = 0
    public OPLat2s As Decimal = 0
    public OPLat2w As Decimal = 0
    public OProduct As String = ""
    public OPSen1s As Decimal = 0
    public OPSen1w As Decimal = 0
    public OPSen2s As Decimal = 0
    public OPSen2w As Decimal = 0
    public OPTot1s As Decimal = 0
    public OPTot1w As Decimal = 0
    public OPTot2s As Decimal = 0
    public OPTot2w As Decimal = 0
    public OF11s As Decimal = 0
    public OF11w As Decimal = 0
    public OF12s As Decimal = 0
    public OF12w As Decimal = 0
    public OF21s As Decimal = 0
    public OF21w As Decimal = 0
    public OF22s As Decimal = 0
    public OF22w As Decimal = 0
    public OS11s As Decimal = 0
    public OS11w As Decimal = 0
    public OS21s As Decimal = 0
    public OS21w As Decimal = 0
    public OS12s As Decimal = 0
    public OS12w As Decimal = 0
    public OS22s As Decimal = 0
    public OS22w As Decimal = 0
    public OT11s As Decimal = 0
    public OT11w As Decimal = 0
    public OT12s As Decimal = 0
    public OT12w As Decimal = 0
    public OT21s As Decimal = 0
    public OT21w As Decimal = 0
    public OT22s As Decimal = 0
    public OT22w As Decimal = 0
    public OTLen As Decimal = 0
    ''' <summary>
    ''' OTfrz is declared without a type, unlike the Double OTfrz in IDatasetGS. It starts as
    ''' Nothing, and assigning a Double here keeps that Double boxed rather than turning it into a
    ''' Decimal.
    ''' </summary>
    public OTfrz = Nothing
    public OV1s As Decimal = 0
    public OV1w As Decimal = 0
    public OV2s As Decimal = 0
    public OV2w As Decimal = 0
    ''' <summary>
    ''' The ONV fields are Decimal in both classes, so they are the one O-group that copies across
    ''' without any type change.
    ''' </summary>
    public ONV1s as Decimal = 0
    public ONV1w as Decimal = 0
    public ONV2s as Decimal = 0
    public ONV2w as Decimal = 0
    public OVel1s As Decimal = 0
    public OVel1w As Decimal = 0
    public OVel2s As Decimal = 0
    public OVel2w As Decimal = 0
    public OX11s As Decimal = 0
    public OX11w As Decimal = 0
    public OX12s As Decimal = 0
    public OX12w As Decimal = 0
    public OX21s As Decimal = 0
    public OX21w As Decimal = 0
    public OX22s As Decimal = 0
    public OX22w As Decimal = 0
    public OPackW As Decimal = 0
    public OPackH As Decimal = 0
    public OPackL As Decimal = 0
    public OPrice As Decimal = 0
    public OWeight As Decimal = 0
    public OCalc As Integer = 0
    public OVersion As String = ""
    public ORState As String = ""
    public ORType As Integer = 0
    public ORInfo As String = ""
    public ORArgs As String = ""
    ''' <summary>
    ''' The OW fields exist only in this class and follow the same 11/12/21/22 and s/w pattern as
    ''' the OF, OS, OT and OX groups.
    ''' </summary>
    public OW11s as Decimal = 0
    public OW11w as Decimal = 0
    public OW21s as Decimal = 0
    public OW21w as Decimal = 0
    public OW12s as Decimal = 0
    public OW12w as Decimal = 0
    public OW22s as Decimal = 0
    public OW22w as Decimal = 0
    public OEATRw As Decimal = 0
    public OOACFw As Decimal = 0
    public OEATRs As Decimal = 0
    public OOACFs As Decimal = 0
    public ODPdifP as Decimal = 0
    public ODPdifR as Decimal = 0
    public OEnEff16 As Decimal = 0
    public OEnEff18 As Decimal = 0
    public OEnPel16 As Decimal = 0
    public OEnPel18 As Decimal = 0
    public OEtaS1s as Decimal = 0
    public OEtaS1w as Decimal = 0
    public OEtaS2s as Decimal = 0
    public OEtaS2w as Decimal = 0
    public OPackKg as Decimal = 0
    public OTxKey as String = ""
    public OValuta as String = ""
    public OZnKey as String = ""
    public OBCode as String = ""
    public ODPNom as Decimal = 0
    public OLClass as Integer = 0
    public OErP as Integer = 0

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, and it returns an Object that is narrowed to
    ''' IDatasetPT implicitly, which relies on Option Strict Off. Integer and Decimal fields are
    ''' copied by value, so after c = d.Clone(), setting c.OPrice = 5 leaves d.OPrice unchanged.
    ''' Strings are immutable, so sharing them is harmless, but if an untyped field holds a mutable
    ''' object, both copies refer to that same object.
    ''' </summary>
    public function Clone() as IDatasetPT
        return MemberwiseClone()
    end function
End Class

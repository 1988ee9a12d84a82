Friend Class IDatasetRT
    ''' <summary>
    ''' A Boolean that no input sets keeps False, which looks the same as an explicit False.
    ''' </summary>
    Public IActives As Boolean = False
    Public IActivew As Boolean = False
    ''' <summary>
    ''' Decimal stores base-10 values exactly, so a figure such as 0.1 keeps its exact value and
    ''' does not pick up Double rounding. Its range is limited to about 7.9E28 in magnitude with 28
    ''' to 29 significant digits.
    ''' </summary>
    Public IBPres As Decimal = 0
    Public IBSea As Decimal = 0
    ''' <summary>
    ''' Integer fields hold whole numbers from -2,147,483,648 to 2,147,483,647. A fractional value
    ''' converted with CInt or CType rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public ICasExec As Integer = 0
    Public ICasH As Decimal = 0
    Public ICasW As Decimal = 0
    Public ICtrlAss As Integer = 0
    Public ICtrlPan As Integer = 0
    ''' <summary>
    ''' String fields start as "" rather than Nothing. Calls such as Length or Trim on an unset
    ''' string return normally instead of throwing NullReferenceException.
    ''' </summary>
    Public IDesign As String = ""
    Public IDParts As Integer = 0
    Public IDriveTp As Integer = 0
    Public IEtaDs As Decimal = 0
    Public IEtaDw As Decimal = 0
    Public IEtaWs As Decimal = 0
    Public IEtaWw As Decimal = 0
    ''' <summary>
    ''' Typed Object so a JSON array or object can be stored as the token itself. Scalar JSON values
    ''' arrive as Double, Integer, Boolean, DateTime or String.
    ''' </summary>
    Public IF11s As Object = Nothing
    ''' <summary>
    ''' IF11w, IF21s and IF21w follow the same Object typing as IF11s. An unset one is Nothing, not
    ''' 0, so code reading it must test for Nothing and check the runtime type before converting it
    ''' to a number.
    ''' </summary>
    Public IF11w As Object = Nothing
    Public IF21s As Object = Nothing
    Public IF21w As Object = Nothing
    Public IFamily As String = ""
    Public IFDist As Decimal = 0
    Public IHClass As Integer = 0
    Public IInsPort As Integer = 0
    Public IInstall As Integer = 0
    Public IM1s As Decimal = 0
    Public IM1w As Decimal = 0
    Public IM2s As Decimal = 0
    Public IM2w As Decimal = 0
    Public INSize As Decimal = 0
    Public IPmax1 As Decimal = 0
    Public IPmax2 As Decimal = 0
    Public IProduct As String = ""
    Public IPurgeSec As Integer = 0
    Public IS1s As Decimal = 0
    Public IS1w As Decimal = 0
    Public IS2s As Decimal = 0
    Public IS2w As Decimal = 0
    Public ISCode As String = ""
    Public IShaftX As Decimal = 0
    Public IShaftY As Decimal = 0
    Public ISizeStep As Decimal = 0
    Public ISpeedCtrl As Integer = 0
    Public IT11s As Decimal = 0
    Public IT11w As Decimal = 0
    Public IT21s As Decimal = 0
    Public IT21w As Decimal = 0
    Public IV1s As Decimal = 0
    Public IV1w As Decimal = 0
    Public IV2s As Decimal = 0
    Public IV2w As Decimal = 0
    Public IPDifs As Decimal = 0
    Public IPDifw As Decimal = 0
    ''' <summary>
    ''' The IW fields are Object like the IF fields, so each may hold a scalar, an array or a token.
    ''' Each stays Nothing until a value is stored.
    ''' </summary>
    Public IW11s As Object = Nothing
    Public IW11w As Object = Nothing
    Public IW21s As Object = Nothing
    Public IW21w As Object = Nothing
    Public ISealSys As Integer = 0
    Public ICtrlExec As Integer = 0
    Public IDriveExec As Integer = 0

    ''' <summary>
    ''' Results. Every name in the RT field string must exist here with the O prefix, or
    ''' WriteDataSetToJsonObject returns False.
    ''' </summary>
    Public OCalc As Integer = 0
    ''' <summary>
    ''' Result fields read as 0, "" or Nothing until something stores a value. A result that was
    ''' never computed therefore can't be told apart from one that was computed as zero.
    ''' </summary>
    Public OCasD As Decimal = 0
    Public OCasH As Decimal = 0
    Public OCasW As Decimal = 0
    Public OCode As String = ""
    Public OCWat1s As Decimal = 0
    Public OCWat1w As Decimal = 0
    Public OCWat2s As Decimal = 0
    Public OCWat2w As Decimal = 0
    Public ODimA As Decimal = 0
    Public ODimB As Decimal = 0
    Public ODimC As Decimal = 0
    Public ODimD As Decimal = 0
    Public ODimE As Decimal = 0
    Public ODimF As Decimal = 0
    Public ODimG As Decimal = 0
    ''' <summary>
    ''' Several results share a name with an input apart from the prefix, such as IDParts and
    ''' ODParts, IFamily and OFamily, and ISealSys and OSealSys. They are separate storage, so
    ''' writing one leaves the other unchanged.
    ''' </summary>
    Public ODParts As Integer = 0
    Public OEnCoe As Decimal = 0
    Public OEnEff As Decimal = 0
    Public OEnHClass As Integer = 0
    Public OEtaD1s As Decimal = 0
    Public OEtaD1w As Decimal = 0
    Public OEtaD2s As Decimal = 0
    Public OEtaD2w As Decimal = 0
    Public OEtaH1s As Decimal = 0
    Public OEtaH1w As Decimal = 0
    Public OEtaH2s As Decimal = 0
    Public OEtaH2w As Decimal = 0
    Public OF11s As Decimal = 0
    Public OF11w As Decimal = 0
    Public OF12s As Decimal = 0
    Public OF12w As Decimal = 0
    Public OF21s As Decimal = 0
    Public OF21w As Decimal = 0
    Public OF22s As Decimal = 0
    Public OF22w As Decimal = 0
    Public OFamily As String = ""
    Public OFDist As Decimal = 0
    Public OM1s As Decimal = 0
    Public OM1w As Decimal = 0
    Public OM2s As Decimal = 0
    Public OM2w As Decimal = 0
    Public ONSize As Decimal = 0
    Public OPLat1s As Decimal = 0
    Public OPLat1w As Decimal = 0
    Public OPLat2s As Decimal = 0
    Public OPLat2w As Decimal = 0
    Public OPrice As Decimal = 0
    Public OProduct As String = ""
    Public OPSen1s As Decimal = 0
    Public OPSen1w As Decimal = 0
    Public OPSen2s As Decimal = 0
    Public OPSen2w As Decimal = 0
    Public OPTot1s As Decimal = 0
    Public OPTot1w As Decimal = 0
    Public OPTot2s As Decimal = 0
    Public OPTot2w As Decimal = 0
    Public ORArgs As String = ""
    Public ORInfo As String = ""
    Public ORotD As Decimal = 0
    Public ORState As String = ""
    Public ORType As Integer = 0
    Public OS11s As Decimal = 0
    Public OS11w As Decimal = 0
    Public OS21s As Decimal = 0
    Public OS21w As Decimal = 0
    Public OS12s As Decimal = 0
    Public OS12w As Decimal = 0
    Public OS22s As Decimal = 0
    Public OS22w As Decimal = 0
    Public OT11s As Decimal = 0
    Public OT11w As Decimal = 0
    Public OT12s As Decimal = 0
    Public OT12w As Decimal = 0
    Public OT21s As Decimal = 0
    Public OT21w As Decimal = 0
    Public OT22s As Decimal = 0
    Public OT22w As Decimal = 0
    ''' <summary>
    ''' OTfrz is the only Object among the typed results before the OW block. Unless set, it stays
    ''' Nothing rather than a number.
    ''' </summary>
    Public OTfrz As Object = Nothing
    Public OV1s As Decimal = 0
    Public OV1w As Decimal = 0
    Public OV2s As Decimal = 0
    Public OV2w As Decimal = 0
    Public ONV1s As Decimal = 0
    Public ONV1w As Decimal = 0
    Public ONV2s As Decimal = 0
    Public ONV2w As Decimal = 0
    Public OVel1s As Decimal = 0
    Public OVel1w As Decimal = 0
    Public OVel2s As Decimal = 0
    Public OVel2w As Decimal = 0
    Public OVersion As String = ""
    Public OWeight As Decimal = 0
    Public OX11s As Decimal = 0
    Public OX11w As Decimal = 0
    Public OX12s As Decimal = 0
    Public OX12w As Decimal = 0
    Public OX21s As Decimal = 0
    Public OX21w As Decimal = 0
    Public OX22s As Decimal = 0
    Public OX22w As Decimal = 0
    Public OEnEff16 As Decimal = 0
    Public OEnEff18 As Decimal = 0
    Public OEATRw As Decimal = 0
    Public OOACFw As Decimal = 0
    Public OEATRs As Decimal = 0
    Public OOACFs As Decimal = 0
    Public OPackW As Decimal = 0
    Public OPackH As Decimal = 0
    Public OPackL As Decimal = 0
    ''' <summary>
    ''' The OW12 and OW22 fields are in addition to OW11 and OW21, which makes eight Object results
    ''' here. All of them share their contents between a record and its Clone.
    ''' </summary>
    Public OW11s As Object = Nothing
    Public OW11w As Object = Nothing
    Public OW21s As Object = Nothing
    Public OW21w As Object = Nothing
    Public OW12s As Object = Nothing
    Public OW12w As Object = Nothing
    Public OW22s As Object = Nothing
    Public OW22w As Object = Nothing
    Public OSealSys As Integer = 0

    ''' <summary>
    ''' IBMode is an input even though it sits among the results. Only the prefix decides how the
    ''' JSON code treats a member.
    ''' </summary>
    Public IBMode As Integer = 0
    Public OCtrlP As Decimal = 0
    Public ODP1s As Decimal = 0
    Public ODP1w As Decimal = 0
    Public ODP2s As Decimal = 0
    Public ODP2w As Decimal = 0
    Public ODriveP As Decimal = 0
    Public OEnPel16 As Decimal = 0
    Public OEnPel18 As Decimal = 0
    Public OEtaS1s As Decimal = 0
    Public OEtaS1w As Decimal = 0
    Public OEtaS2s As Decimal = 0
    Public OEtaS2w As Decimal = 0
    Public OPackKg As Decimal = 0
    Public OTxKey As String = ""
    Public OValuta As String = ""
    Public OZnKey As String = ""
    Public OFThk As Decimal = 0
    Public ORotSpeed As Decimal = 0
    Public OPurgeA As Decimal = 0
    Public OBCode As String = ""

    ''' <summary>
    ''' These last results take the same defaults as the rest. OLClass and OErP are Integer, so a
    ''' fractional value cannot be kept in them.
    ''' </summary>
    Public ODPNom As Decimal = 0
    Public OLClass As Integer = 0
    Public OErP As Integer = 0

    ''' <summary>
    ''' Shallow copy. Value fields and strings are independent afterwards. The Object fields (IF11s,
    ''' IW11s, OW11s, OTfrz and the like) still refer to the same arrays or tokens in both copies,
    ''' so a change to their contents shows in both.
    ''' </summary>
    Public Function Clone() As IDatasetRT
        ' MemberwiseClone copies every instance field in one call, so a field added to the class
        ' is duplicated without any change here. DirectCast cannot fail at this point because
        ' MemberwiseClone returns an object of the same runtime type as Me.
        Return DirectCast(Me.MemberwiseClone(), IDatasetRT)
    End Function

End Class

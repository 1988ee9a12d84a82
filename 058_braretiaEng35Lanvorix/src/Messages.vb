' Collects messages in one shared store that sorts them case-insensitively, keyed by ID and source
' joined with a dot. Callers get the store through GetInstance and add messages to it. When no
' text is given, the text is looked up by code in MessageStore. Callers query or delete messages
' by passing regular expression patterns for ID and source. Find, Exist and Remove each scan every
' stored message and test both patterns, so their cost grows with the size of the store. Adding a
' message whose key is already present leaves the stored one unchanged.
Imports System.Text.RegularExpressions

Friend Class Messages

    ''' <summary>
    ''' Keys have the form "ID.Source". The InvariantCultureIgnoreCase comparer makes "ER0001.Calc"
    ''' and "er0001.CALC" the same key. Enumerating Values follows sorted key order, which is also
    ''' the order in which Find returns its results.
    ''' </summary>
    Private mContainer As New SortedDictionary(Of String, Message)(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Created lazily by GetInstance and then kept. Clear empties its contents rather than
    ''' replacing it.
    ''' </summary>
    Private Shared instance As Messages = Nothing
    ''' <summary>
    ''' Lock object held around the null check and creation in GetInstance, so two threads cannot
    ''' each build their own instance.
    ''' </summary>
    Private Shared ReadOnly mylock As New Object()

#Region " Properties "
    ''' <summary>
    ''' Returns the live dictionary itself, not a copy. Entries added through it bypass the
    ''' duplicate check in Add, and their keys need not follow the "ID.Source" format that Remove
    ''' rebuilds.
    ''' </summary>
    Public ReadOnly Property Container As SortedDictionary(Of String, Message)
        Get
            Return mContainer
        End Get
    End Property
#End Region

    ' Singleton
    Public Shared Function GetInstance() As Messages
        ' The lock is held across both the check and the assignment, so concurrent first calls all
        ' receive the same object.
        SyncLock mylock
            If instance Is Nothing Then instance = New Messages
            Return instance
        End SyncLock
    End Function

    ''' <summary>
    ''' Removes every message but keeps the same dictionary. References obtained earlier from
    ''' GetInstance or Container stay valid and see an empty store.
    ''' </summary>
    Public Sub Clear()
        mContainer.Clear()
    End Sub

    ''' <summary>
    ''' Builds a Message from its parts and files it through Add(Message). Example: Add("ER1002",
    ''' "Size") with no text stores the MessageStore text for ER1002 under the key "ER1002.Size".
    ''' The {0} and {1} placeholders in that text are kept as they are, and oArgs is stored
    ''' unchanged, because nothing in this class fills the placeholders.
    ''' </summary>
    Public Sub Add(sID As String, Optional sSource As String = "", Optional sText As String = "", _
                   Optional sTextExt As String = "", Optional oArgs As Object = Nothing)
        Dim oMsg As New Message(sID, sSource, sText, sTextExt, oArgs)
        ' Only an empty text triggers the lookup, and a supplied text is kept even when sID has a
        ' stored text. An ID with no entry in MessageStore gets "Unknown error".
        If sText.Length = 0 Then oMsg.Text = MessageStore(sID)
        Add(oMsg)
    End Sub

    Public Sub Add(oMsg As Message)
        ' Remove rebuilds this same key format. Changing the format here without changing it there
        ' would leave Remove unable to delete entries.
        Dim sKey As String = String.Format("{0}.{1}", oMsg.ID, oMsg.Source)
        ' When the key already exists, the first message is kept. The new one is dropped silently:
        ' no exception is raised and the stored text and arguments are not updated.
        If mContainer.ContainsKey(sKey) Then
        Else
            mContainer.Add(sKey, oMsg)
        End If
    End Sub

    ''' <summary>
    ''' sID and sSource are regular expressions, not literal values, and IsMatch succeeds on a match
    ''' anywhere in the string. Find("ER3", "") returns ER3001, ER3201 and ER3401 alike, an empty
    ''' pattern matches everything, and "^ER3001$" is needed to match one exact ID. An invalid
    ''' pattern makes the Regex constructor throw ArgumentException. Matches come back in sorted key
    ''' order, as the stored Message objects themselves.
    ''' </summary>
    Public Function Find(sID As String, sSource As String) As ArrayList
        Dim rxID As Regex = New Regex(sID, RegexOptions.IgnoreCase)
        Dim rxSource As Regex = New Regex(sSource, RegexOptions.IgnoreCase)
        Dim oArray As New ArrayList
        Dim oMessage As Message
        For Each oMessage In mContainer.Values
            ' Both patterns must match. A message with an empty Source still matches any source
            ' pattern that can match an empty string, such as "" or ".*".
            If rxID.IsMatch(oMessage.ID) AndAlso rxSource.IsMatch(oMessage.Source) Then
                oArray.Add(oMessage)
            End If
        Next
        Return oArray
    End Function

    ''' <summary>
    ''' Applies the same pattern rules as Find but stops at the first hit. It tells whether Find
    ''' would return a non-empty list without building that list.
    ''' </summary>
    Public Function Exist(sID As String, sSource As String) As Boolean
        Dim rxID As Regex = New Regex(sID, RegexOptions.IgnoreCase)
        Dim rxSource As Regex = New Regex(sSource, RegexOptions.IgnoreCase)
        For Each oMessage In mContainer.Values
            If rxID.IsMatch(oMessage.ID) AndAlso rxSource.IsMatch(oMessage.Source) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Deletes every message matched under the same pattern rules as Find, so Remove("", "")
    ''' empties the store just as Clear does.
    ''' </summary>
    Public Sub Remove(sID As String, sSource As String)
        Dim rxID As Regex = New Regex(sID, RegexOptions.IgnoreCase)
        Dim rxSource As Regex = New Regex(sSource, RegexOptions.IgnoreCase)
        ' Matches are gathered first because removing from a SortedDictionary while enumerating
        ' its Values makes the enumerator throw InvalidOperationException.
        Dim oRemove As New ArrayList
        Dim oMessage As Message
        For Each oMessage In mContainer.Values
            If rxID.IsMatch(oMessage.ID) AndAlso rxSource.IsMatch(oMessage.Source) Then
                oRemove.Add(oMessage)
            End If
        Next
        For Each oMessage In oRemove
            ' The key is rebuilt from the message's current ID and Source. If either property was
            ' changed on the Message after it was added, the rebuilt key no longer matches and the
            ' entry stays in the store.
            mContainer.Remove(String.Format("{0}.{1}", oMessage.ID, oMessage.Source))
        Next
    End Sub

    ''' <summary>
    ''' Maps a code to its fixed English text through an exact comparison in a Select Case. It reads
    ''' no instance state, so it can be called on its own. Examples: "" gives "No Error", "ER0005"
    ''' gives "Wrong program key", and any code not listed, such as "ER0019", falls to Case Else and
    ''' gives "Unknown error". Texts containing {0}, {1}, {2} or {3} are returned with those
    ''' placeholders unfilled.
    ''' </summary>
    Public Function MessageStore(sMsgID As String) As String
        Dim returnvalue As String = ""
        Select Case sMsgID

            ' An empty code is treated as success rather than as an unknown code.
            Case Is = ""
                returnvalue = "No Error"
            Case Is = "ER0001"
                returnvalue = "Program key is missing"
            Case Is = "ER0002"
                returnvalue = "Startup data path is missing"
            Case Is = "ER0003"
                returnvalue = "Startup data path does not exist"
            Case Is = "ER0004"
                returnvalue = "Error reading Startup data path"
            Case Is = "ER0005"
                returnvalue = "Wrong program key"
            Case Is = "ER0006"
                returnvalue = "Blackbox engine is not running"
            Case Is = "ER0007"
                returnvalue = "Family type is not valid"
            Case Is = "ER0008"
                returnvalue = "Unknown field content, field: '{0}' content: '{1}'"
            Case Is = "ER0009"
                returnvalue = "Index out of range"
            Case Is = "ER0010"
                returnvalue = "Error writing json input fields to dataset, wrong field: {0}"
            Case Is = "ER0011"
                returnvalue = "Error writing dataset to json"
            Case Is = "ER0012"
                returnvalue = "File '{0}' doesn't exist"
            Case Is = "ER0013"
                returnvalue = "Wrong rebate key"
            Case Is = "ER0014"
                returnvalue = "Error on price and weight calculation"
            Case Is = "ER0015"
                returnvalue = "Error on CYVELIN Interface Startup"
            Case Is = "ER0016"
                returnvalue = "No solution found, please check some input values, maybe some selected option is not available"
            Case Is = "ER0017"
                returnvalue = "Code is missing"
            Case Is = "ER0018"
                returnvalue = "Line on 'CalcData' not found - please contact MILAZO Support"

            ' The ER1xxx texts reject exchanger, casing, drive and option settings. Several of
            ' them carry min and max placeholders.
            Case Is = "ER1001"
                returnvalue = "Exchanger block length missing"
            Case Is = "ER1002"
                returnvalue = "Exchanger length out of limit, min {0} mm - max {1} mm"
            Case Is = "ER1003"
                returnvalue = "Exchanger size out of limit, min {0} mm - max {1} mm"
            Case Is = "ER1004"
                returnvalue = "Ambient base mode not allowed"
            Case Is = "ER1005"
                returnvalue = "Nominal exchanger size not allowed"
            Case Is = "ER1006"
                returnvalue = "Plate distance not allowed"
            Case Is = "ER1007"
                returnvalue = "Series type not allowed"
            Case Is = "ER1008"
                returnvalue = "Design type not allowed"
            Case Is = "ER1009"
                returnvalue = "Installation type not allowed"
            Case Is = "ER1010"
                returnvalue = "Energy H class not allowed"
            Case Is = "ER1011"
                returnvalue = "Bypass position not allowed"
            Case Is = "ER1012"
                returnvalue = "With damper not allowed"
            Case Is = "ER1013"
                returnvalue = "H-Adapter not allowed"
            Case Is = "ER1014"
                returnvalue = "Recirculation damper not allowed"
            Case Is = "ER1015"
                returnvalue = "Leak test type not allowed"
            Case Is = "ER1016"
                returnvalue = "Number of splits not allowed"
            Case Is = "ER1017"
                returnvalue = "4 block type not allowed"
            Case Is = "ER1018"
                returnvalue = "Strong packing not allowed"
            Case Is = "ER1019"
                returnvalue = "Drive Type not allowed"
            Case Is = "ER1020"
                returnvalue = "Drive execution not allowed"
            Case Is = "ER1021"
                returnvalue = "Drive position not allowed"
            Case Is = "ER1022"
                returnvalue = "Rotation direction not allowed"
            Case Is = "ER1023"
                returnvalue = "Control unit execution type not allowed"
            Case Is = "ER1024"
                returnvalue = "Control unit assembling type not allowed"
            Case Is = "ER1025"
                returnvalue = "Control panel type not allowed"
            Case Is = "ER1026"
                returnvalue = "Motion detection not allowed"
            Case Is = "ER1027"
                returnvalue = "Bypass size out of range: {0} mm - {1} mm"
            Case Is = "ER1028"
                returnvalue = "Casing design not allowed"
            Case Is = "ER1029"
                returnvalue = "Foil distance not allowed"
            Case Is = "ER1030"
                returnvalue = "Delivery parts indication not allowed"
            Case Is = "ER1031"
                returnvalue = "Shaft position Ax or Bx out of range: {0} mm - {1} mm"
            Case Is = "ER1032"
                returnvalue = "Seal system not allowed"
            Case Is = "ER1033"
                returnvalue = "Purge sector definition not allowed"
            Case Is = "ER1034"
                returnvalue = "Inspection port definition not possible"
            Case Is = "ER1035"
                returnvalue = "Special shaft position can be given only if you have already fixed rotor diameter and casing size"
            Case Is = "ER1036"
                returnvalue = "Given special shaft position not possible"
            Case Is = "ER1037"
                returnvalue = "Exchanger casing size too big, maximal {0} mm possible"
            Case Is = "ER1038"
                returnvalue = "Wheel diameter doesn't fit inside given casing dimensions, minimal distance between wheel and casing: {0} mm"
            Case Is = "ER1039"
                returnvalue = "The selected Seal system for this rotor diameter (min. Ø 600 mm and max. Ø 2620 mm) and/or segmentation is not possible"
            Case Is = "ER1040"
                returnvalue = "At the flat side wall as construction type you can enter a maximal block length of {0} mm."
            Case Is = "ER1041"
                returnvalue = "At the flat side wall as construction type no options are possible."

            ' The ER2xxx texts cover which mode, flow and air-state inputs may be combined or must
            ' be filled.
            Case Is = "ER2001"
                returnvalue = "Please activate winter or summer or both modes"
            Case Is = "ER2002"
                returnvalue = "With mode 'm3/h @ 1.2 kg/m3' only the volume flow can be given, mass flow and density must be empty"
            Case Is = "ER2003"
                returnvalue = "With mode 'm3/h @ ... kg/m3' only the mass flow can be given, volume flow must be empty"
            Case Is = "ER2004"
                returnvalue = "Not all air density fields filled"
            Case Is = "ER2005"
                returnvalue = "Not all volume flow fields filled"
            Case Is = "ER2006"
                returnvalue = "Not all mass flow fields filled"
            Case Is = "ER2007"
                returnvalue = "Only relative humidity or wet bulb temperature can be define, not both"

            ' ER3001 to ER3015 report input values outside their limits. ER3012 takes three
            ' arguments and ER3015 takes four, {0} to {3}.
            Case Is = "ER3001"
                returnvalue = "Volume flow out of limit, please enter a value between {0} and {1} m3/h"
            Case Is = "ER3002"
                returnvalue = "Mass flow out of limit, please enter a value between {0} and {1} kg/h"
            Case Is = "ER3003"
                returnvalue = "Air density out of limit, please enter a value between {0} and {1} kg/m3"
            Case Is = "ER3004"
                returnvalue = "Dry bulb temperature out of limit, please enter a value between{0} and {1} °C"
            Case Is = "ER3005"
                returnvalue = "Relative humidity out of limit, please enter a value between 0 and 100 %"
            Case Is = "ER3006"
                returnvalue = "Wet bulb temperature out of limit, please enter a value between{0} and {1} °C"
            Case Is = "ER3007"
                returnvalue = "The water content of the air for an given air state (Dry bulb temperature + relative humidity or web bulb temperature) is out of limit, water content allowed between{0} and {1} g/kg"
            Case Is = "ER3008"
                returnvalue = "Winter: dry bulb Temperature t11 >= t21 not allowed"
            Case Is = "ER3009"
                returnvalue = "Summer: dry bulb Temperature t11 <= t21 not allowed"
            Case Is = "ER3010"
                returnvalue = "Differential pressure drop out of limit, please enter a value between {0} and {1} Pa"
            Case Is = "ER3011"
                returnvalue = "Wet bulb temperature not allowed if dry bulb is higher than 100°C. Please use the rel. humidity."
            Case Is = "ER3012"
                returnvalue = "Air temperature not allowed for selected series: {0}{1}, max {2} °C"
            Case Is = "ER3013"
                returnvalue = "Please select the 'T' series type to support temperatures from 100°C up to 200°C"
            Case Is = "ER3014"
                returnvalue = "Air temperature not allowed for exchanger with damper, max {0} °C"
            Case Is = "ER3015"
                returnvalue = "Differential pressure drop out of limit, Design-F: {0} till {1} Pa, Design-S {2} till {3} Pa"

            ' ER3201 to ER3208 follow a fixed order: winter codes first, then summer. Within each
            ' season exhaust and supply alternate, with lower limits before upper ones.
            Case Is = "ER3201"
                returnvalue = "Winter mode, exhaust air, lower limit of air velocity reached"
            Case Is = "ER3202"
                returnvalue = "Winter mode, supply air, lower limit of air velocity reached"
            Case Is = "ER3203"
                returnvalue = "Winter mode, exhaust air, upper limit of air velocity reached"
            Case Is = "ER3204"
                returnvalue = "Winter mode, supply air, upper limit of air velocity reached"
            Case Is = "ER3205"
                returnvalue = "Summer mode, exhaust air, lower limit of air velocity reached"
            Case Is = "ER3206"
                returnvalue = "Summer mode, supply air, lower limit of air velocity reached"
            Case Is = "ER3207"
                returnvalue = "Summer mode, exhaust air, upper limit of air velocity reached"
            Case Is = "ER3208"
                returnvalue = "Summer mode, supply air, upper limit of air velocity reached"

            ' ER3301 to ER3312 use the same order for pressure drop, adding a "too high" pair to
            ' each season: six winter codes, then six summer codes.
            Case Is = "ER3301"
                returnvalue = "Winter mode, exhaust air, lower limit of air pressure drop reached"
            Case Is = "ER3302"
                returnvalue = "Winter mode, supply air, lower limit of air pressure drop reached"
            Case Is = "ER3303"
                returnvalue = "Winter mode, exhaust air, upper limit of air pressure drop reached"
            Case Is = "ER3304"
                returnvalue = "Winter mode, supply air, upper limit of air pressure drop reached"
            Case Is = "ER3305"
                returnvalue = "Winter mode, exhaust air, air pressure drop too high"
            Case Is = "ER3306"
                returnvalue = "Winter mode, supply air, air pressure drop too high"
            Case Is = "ER3307"
                returnvalue = "Summer mode, exhaust air, lower limit of air pressure drop reached"
            Case Is = "ER3308"
                returnvalue = "Summer mode, supply air, lower limit of air pressure drop reached"
            Case Is = "ER3309"
                returnvalue = "Summer mode, exhaust air, upper limit of air pressure drop reached"
            Case Is = "ER3310"
                returnvalue = "Summer mode, supply air, upper limit of air pressure drop reached"
            Case Is = "ER3311"
                returnvalue = "Summer mode, exhaust air, air pressure drop too high"
            Case Is = "ER3312"
                returnvalue = "Summer mode, supply air, air pressure drop too high"

            Case Is = "ER3401"
                returnvalue = "Requested efficiency not reached"
            Case Is = "ER3402"
                returnvalue = "Requested efficiency class not reached"

            ' The ER4xxx texts report combinations that were not possible or were not found in the
            ' base data.
            Case Is = "ER4101"
                returnvalue = "Horizontal installation not possible"
            Case Is = "ER4102"
                returnvalue = "Drive type not possible"
            Case Is = "ER4103"
                returnvalue = "Drive execution not possible"
            Case Is = "ER4104"
                returnvalue = "Control device execution not possible"
            Case Is = "ER4105"
                returnvalue = "Control Panel not possible with control type different Valthauer"
            Case Is = "ER4106"
                returnvalue = "Control Panel not possible"
            Case Is = "ER4107"
                returnvalue = "Motion detection not possible"
            Case Is = "ER4108"
                returnvalue = "Rotation direction need"
            Case Is = "ER4109"
                returnvalue = "Purge sector not possible"
            Case Is = "ER4110"
                returnvalue = "Inspection cover not possible"
            Case Is = "ER4111"
                returnvalue = "Casing design not possible"
            Case Is = "ER4112"
                returnvalue = "Axle move not possible"
            Case Is = "ER4113"
                returnvalue = "Seal system not possible"
            Case Is = "ER4114"
                returnvalue = "Exchanger size / Execution combination not found on base data"
            Case Is = "ER4115"
                returnvalue = "No exchanger size found for given casing dimension"
            Case Is = "ER4116"
                returnvalue = "The given airflow is to big"
            Case Is = "ER4117"
                returnvalue = "The given airflow is to small"
            Case Is = "ER4118"
                returnvalue = "Cannot find right exchanger with given plate distance"

            ' This is the only code with a WA prefix. Nothing in this class treats it differently
            ' from the ER codes.
            Case Is = "WA0001"
                returnvalue = "This is a demo warning"

            ' Case order does not matter here because each code appears only once, so placing
            ' ER9101 ahead of ER9100 changes nothing.
            Case Is = "ER9101"
                returnvalue = "STARTUP not executed, please startup first the engine"

            Case Is = "ER9100"
                returnvalue = "Error open internal the database '{0}'"

            Case Is = "ER9901"
                returnvalue = "Error on calculating wet bulb temperature / relative humidity"
            Case Is = "ER9902"
                returnvalue = "Error on calculating water content of given air state"
            Case Is = "ER9903"
                returnvalue = "Error on checking maximal temperature: {0}"

            Case Is = "ER9999"
                returnvalue = "Internal System Error"
            ' Codes that are not listed end here and get a generic text rather than raising an
            ' error, so a mistyped code is not detected.
            Case Else
                returnvalue = "Unknown error"
        End Select

        Return returnvalue
    End Function

End Class

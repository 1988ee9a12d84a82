''' <summary>
''' Describes one extra input field: whether it must be filled, which kind of input it is, its label
''' text, a key naming the information it holds, and an optional list of items; the constructor sets
''' the first four, and each property reads or replaces its backing field with no checks.
''' </summary>
Public Class AdditionalInfoControl



  Public Enum TypeOfControl
    SingleLineText
    MultiLineText
    CheckBox
    ComboBox
  End Enum

  Private _isRequired As Boolean
  Private _controlType As TypeOfControl
  Private _displayText As String
  Private _infoKey As String
  ''' <summary>
  ''' The constructor does not set this, so it stays Nothing until ListItems is assigned.
  ''' </summary>
  Private _items As List(Of String)

  Public Sub New(ByVal required As Boolean, ByVal type As TypeOfControl, ByVal displayText As String, ByVal infoKey As String)
    _isRequired = required
    _controlType = type
    _displayText = displayText
    _infoKey = infoKey
  End Sub

  Public Property IsRequired As Boolean
    Get
      Return _isRequired
    End Get
    Set(ByVal value As Boolean)
      _isRequired = value
    End Set
  End Property

  Public Property ControlType As TypeOfControl
    Get
      Return _controlType
    End Get
    Set(ByVal value As TypeOfControl)
      _controlType = value
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes _displayText, the label passed as displayText to the constructor.
  ''' </summary>
  Public Property DispayText As String
    Get
      Return _displayText
    End Get
    Set(ByVal value As String)
      _displayText = value
    End Set
  End Property

  Public Property InformationKey As String
    Get
      Return _infoKey
    End Get
    Set(ByVal value As String)
      _infoKey = value
    End Set
  End Property

  ''' <summary>
  ''' Returns and stores the list reference itself, so later changes to that list are seen through
  ''' this property.
  ''' </summary>
  Public Property ListItems As List(Of String)
    Get
      Return _items
    End Get
    Set(ByVal value As List(Of String))
      _items = value
    End Set
  End Property

End Class

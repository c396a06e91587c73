Partial Public Class IniFile

#Region "Key Class"
  ''' <summary>
  ''' One line of a section. For a CommentedLine, Name holds the whole line text. For an EmptyLine,
  ''' both Name and Value are empty.
  ''' </summary>
  Public Class Key

#Region "Variable and Types"

    Friend Enum Types
      ActiveKey
      CommentedKey
      CommentedLine
      EmptyLine
    End Enum

    'This variable holds the type of the key
    Private meType As Types

    'This variable holds the name of the key
    Private mstrName As String

    'This variable holds the value of the key
    Private mstrValue As String


    'This variable Flags the Key of either Commented or Active. Therefore it's True or False value
    Private mblnCommented As Boolean

#End Region

#Region "Constructor"

    'This is the constructor of the Key Class
    Public Sub New(ByVal strName As String, ByVal strValue As String)
      mstrName = strName
      ' The value is trimmed and the name is not. Callers trim names themselves.
      mstrValue = strValue.Trim
      mblnCommented = False
      meType = IniFile.Key.Types.ActiveKey
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Only Type decides how the line is written by Section.Contents. Setting Commented by itself
    ''' does not change the saved file.
    ''' </summary>
    Friend Property Type As Types
      Get
        Return meType
      End Get
      Set(ByVal value As Types)
        meType = value
        'Actually set the state of the commented flag
        If value = Types.CommentedKey Then
          mblnCommented = True
        Else
          mblnCommented = False
        End If
      End Set
    End Property

    'This is the Name property of the Key Class and returns the name of the key
    Public ReadOnly Property Name As String
      Get
        Return mstrName
      End Get
    End Property

    'This is the Value property of the Key Class and returns the value of the key
    Public Property Value As String
      Get
        Return mstrValue
      End Get
      Set(ByVal value As String)
        ' Assigned as given, without the Trim the constructor applies.
        mstrValue = value
      End Set
    End Property

    'Flags a key as either Commented or Not
    Public Property Commented As Boolean
      Get
        Return mblnCommented
      End Get
      Set(ByVal value As Boolean)
        mblnCommented = value
      End Set
    End Property

#End Region

  End Class
#End Region

End Class

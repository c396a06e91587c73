Public Class MyTextBox
    Inherits System.Windows.Forms.TextBox

    Private mblnChangedByCode As Boolean
    Private mblnSelectAllOnFocus As Boolean

    Public Sub New()
        ' Avoid highlight text on losing focus
        HideSelection = False
    End Sub

    ' Avoid on text changed event triggered when set text by code
    Public Sub SetText(strText As String)
        mblnChangedByCode = True
        Text = strText
        mblnChangedByCode = False
    End Sub
    ''' <summary>
    ''' Skipping the base call keeps TextChanged handlers from running during SetText; assigning
    ''' Text directly still raises the event.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If Not mblnChangedByCode Then
            MyBase.OnTextChanged(e)
        End If
    End Sub

    Public Property SelectAllOnFocus As Boolean
        Get
            Return mblnSelectAllOnFocus
        End Get
        Set(value As Boolean)
            mblnSelectAllOnFocus = value
        End Set
    End Property

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        If mblnSelectAllOnFocus Then
            ' Use SelectAll only in GotFocus event will work, don't use in other events (Such as Enter)
            SelectAll()
        End If
        ' The text is selected before the base call, so GotFocus handlers already see everything
        ' selected.
        MyBase.OnGotFocus(e)
    End Sub
End Class

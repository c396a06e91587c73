Partial Public Class IniFile

    ''' <summary>
    ''' Orders sections by name for IniFile.Sort with SortSectionNamesOnly. The order is reversed
    ''' for Descending.
    ''' </summary>
    Private Class SectionsComparer
        Implements IComparer(Of Section)

        Private mSortOrder As SortOrder

        Public Sub New(ByVal eSortOrder As SortOrder)
            mSortOrder = eSortOrder
        End Sub

        Public Function Compare(ByVal x As Section, ByVal y As Section) As Integer Implements System.Collections.Generic.IComparer(Of Section).Compare

            ' Numeric comparison applies only when both names are numeric, so the sections "9" and
            ' "10" sort as 9 then 10.
            If IsNumeric(x.Name) AndAlso IsNumeric(y.Name) Then

                If mSortOrder = SortOrder.Ascending Then
                    Return CDbl(x.Name).CompareTo(CDbl(y.Name))
                Else
                    Return CDbl(y.Name).CompareTo(CDbl(x.Name))
                End If

            End If

            ' A numeric name comes after any other, so the order stays the same whatever the mix.
            If IsNumeric(x.Name) <> IsNumeric(y.Name) Then
                Return If(IsNumeric(x.Name) = (mSortOrder = SortOrder.Ascending), 1, -1)
            End If

            'the section names are not numbers
            'treat them as strings
            If mSortOrder = SortOrder.Ascending Then
                ' Case is ignored, so "Main" and "MAIN" compare equal.
                Return String.Compare(x.Name, y.Name, True)
            Else
                Return String.Compare(y.Name, x.Name, True)
            End If

        End Function

    End Class

End Class

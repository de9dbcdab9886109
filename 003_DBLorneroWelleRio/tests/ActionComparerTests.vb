' ActionComparer orders codes by prefix, then by the number after the last "/".
Public Class ActionComparerTests

    ''' <summary>
    ''' Sorted wraps each code in a MinutesAction with only ActionCode set and sorts them with
    ''' ActionComparer. It joins the codes with single spaces so each assertion compares one string.
    ''' </summary>
    Private Shared Function Sorted(ParamArray strCodes() As String) As String
        Dim colActions As New ArrayList
        For Each strCode As String In strCodes
            colActions.Add(New MinutesAction With {.ActionCode = strCode})
        Next
        colActions.Sort(New ActionComparer)
        Return String.Join(" ", colActions.Cast(Of MinutesAction).Select(Function(a) a.ActionCode))
    End Function

    <Fact>
    Public Sub OrdersNumberedCodesByNumberAndPlainCodesAsText()
        Assert.Equal("A/2 A/10", Sorted("A/10", "A/2"))
        ' Every M1 code sorts before M2/1 whatever its number, and within M1 the numbers go 1, 2,
        ' 10.
        Assert.Equal("M1/1 M1/2 M1/10 M2/1", Sorted("M2/1", "M1/10", "M1/2", "M1/1"))
        Assert.Equal("Alpha Bravo Charlie", Sorted("Charlie", "Alpha", "Bravo"))
    End Sub

    <Fact>
    Public Sub OrdersCodesEndingInNoWholeNumberAsText()
        ' Neither 1.5 (not whole) nor 99999999999 (beyond Integer range) is read as a number here,
        ' yet the expected order keeps A/2 before A/10.
        Assert.Equal("A/1.5 A/2 A/10 A/99999999999", Sorted("A/99999999999", "A/10", "A/1.5", "A/2"))
    End Sub

End Class

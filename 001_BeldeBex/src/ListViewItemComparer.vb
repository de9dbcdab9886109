' Orders ListView rows by the text of one sub-item column, wherever an IComparer over ListViewItem
' objects is accepted. The constructor fixes the column, direction and mode. Compare then takes
' one of three paths: date order, a 1-to-3 rank by first letter, or numeric-else-text order. It
' negates the result for descending. The date and rank paths briefly overwrite the cells being
' compared with a comparable value and put the original text back before returning, so the items
' themselves are mutable state during each call.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' Index into SubItems for both items; every row being sorted needs a sub-item at this index,
    ''' or the indexer throws.
    ''' </summary>
    Private mintcol As Integer
    Private mintSortOrder As SortOrder = SortOrder.Ascending
    Private mbIgnoreCase As Boolean
    Private mbDateSort As Boolean
    ''' <summary>
    ''' 0 selects the numeric-or-text path, 1 ranks first letters G, A, R as 1, 2, 3, and 2 ranks L,
    ''' M, H as 1, 2, 3; it is ignored when mbDateSort is set.
    ''' </summary>
    Private mintSpecialSort As Integer

    ''' <summary>
    ''' Sorts column 0 ascending, numeric-or-text and case-sensitive, since mbDateSort and
    ''' mintSpecialSort keep their defaults of False and 0.
    ''' </summary>
    Public Sub New()
        mintcol = 0
        mintSortOrder = SortOrder.Ascending
        mbIgnoreCase = False
    End Sub

    ''' <summary>
    ''' DateSort outranks SpecialSort, and IgnoreCase affects only the plain text comparison.
    ''' </summary>
    Public Sub New(ByVal column As Integer, ByVal SortOrder As SortOrder, Optional ByVal DateSort As Boolean = False, Optional ByVal SpecialSort As Integer = 0, Optional ByVal IgnoreCase As Boolean = False)
        mintcol = column
        mintSortOrder = SortOrder
        mbIgnoreCase = IgnoreCase
        mbDateSort = DateSort
        mintSpecialSort = SpecialSort
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare

        ' Stays -1, or becomes 1 when descending, if mintSpecialSort is neither 0, 1 nor 2,
        ' because no Select Case branch assigns it then.
        Dim intReturnVal As Integer = -1
        Dim objListItemX, objListItemY As ListViewItem

        objListItemX = CType(x, ListViewItem)
        objListItemY = CType(y, ListViewItem)

        If mbDateSort Then
            Dim strTempX, strTempY As String

            ' A blank or unparsable cell is saved to strTempX and replaced by the text of
            ' Date.MinValue, so CDate below cannot fail and such cells sort before later dates in
            ' ascending order.
            If objListItemX.SubItems(mintcol).Text = "" Then
                strTempX = objListItemX.SubItems(mintcol).Text
                objListItemX.SubItems(mintcol).Text = Date.MinValue
            Else
                If Not IsDate(objListItemX.SubItems(mintcol).Text) Then
                    strTempX = objListItemX.SubItems(mintcol).Text
                    objListItemX.SubItems(mintcol).Text = Date.MinValue
                End If
            End If

            If objListItemY.SubItems(mintcol).Text = "" Then
                strTempY = objListItemY.SubItems(mintcol).Text
                objListItemY.SubItems(mintcol).Text = Date.MinValue
            Else
                If Not IsDate(objListItemY.SubItems(mintcol).Text) Then
                    strTempY = objListItemY.SubItems(mintcol).Text
                    objListItemY.SubItems(mintcol).Text = Date.MinValue
                End If
            End If

            ' Example: X blank and Y holding any valid later date; X now parses as Date.MinValue,
            ' so Date.Compare returns a negative value and X comes first.
            intReturnVal = Date.Compare(CDate(objListItemX.SubItems(mintcol).Text), CDate(objListItemY.SubItems(mintcol).Text))

            ' Puts the saved text back into every cell that now parses as Date.MinValue, which
            ' covers each cell replaced above.
            If CDate(objListItemX.SubItems(mintcol).Text) = Date.MinValue Then
                objListItemX.SubItems(mintcol).Text = strTempX
            End If

            If CDate(objListItemY.SubItems(mintcol).Text) = Date.MinValue Then
                objListItemY.SubItems(mintcol).Text = strTempY
            End If

        Else
            If mintSpecialSort <> 0 Then
                Dim strTempX, strTempY As String
                Dim strNoX, strNoY As String
                Dim strSort As String

                Select Case mintSpecialSort
                    Case 1
                        strTempX = objListItemX.SubItems(mintcol).Text
                        strNoX = "0"
                        ' Only the first character counts and the test is case-sensitive: text
                        ' starting with G gives 1, while a lowercase g, an empty cell or any other
                        ' first letter gives 0 and sorts ahead of G in ascending order.
                        If Left(strTempX, 1) = "G" Then
                            strNoX = "1"
                        End If
                        If Left(strTempX, 1) = "A" Then
                            strNoX = "2"
                        End If
                        If Left(strTempX, 1) = "R" Then
                            strNoX = "3"
                        End If
                        objListItemX.SubItems(mintcol).Text = strNoX

                        strTempY = objListItemY.SubItems(mintcol).Text
                        strNoY = "0"
                        If Left(strTempY, 1) = "G" Then
                            strNoY = "1"
                        End If
                        If Left(strTempY, 1) = "A" Then
                            strNoY = "2"
                        End If
                        If Left(strTempY, 1) = "R" Then
                            strNoY = "3"
                        End If
                        objListItemY.SubItems(mintcol).Text = strNoY

                        ' The cells hold the rank only for this comparison. Both get their
                        ' original text back on the next lines, X last: when an item is compared
                        ' with itself, strTempY holds the rank and strTempX the text.
                        intReturnVal = Decimal.Compare(CDec(objListItemX.SubItems(mintcol).Text), CDec(objListItemY.SubItems(mintcol).Text))

                        objListItemY.SubItems(mintcol).Text = strTempY
                        objListItemX.SubItems(mintcol).Text = strTempX

                    Case 2 ' Low Medium High
                        strTempX = objListItemX.SubItems(mintcol).Text
                        strNoX = "0"
                        ' Same scheme as case 1 with L, M, H; for example text starting with M
                        ' against text starting with H compares 2 with 3 and returns -1.
                        If Left(strTempX, 1) = "L" Then
                            strNoX = "1"
                        End If
                        If Left(strTempX, 1) = "M" Then
                            strNoX = "2"
                        End If
                        If Left(strTempX, 1) = "H" Then
                            strNoX = "3"
                        End If
                        objListItemX.SubItems(mintcol).Text = strNoX

                        strTempY = objListItemY.SubItems(mintcol).Text
                        strNoY = "0"
                        If Left(strTempY, 1) = "L" Then
                            strNoY = "1"
                        End If
                        If Left(strTempY, 1) = "M" Then
                            strNoY = "2"
                        End If
                        If Left(strTempY, 1) = "H" Then
                            strNoY = "3"
                        End If
                        objListItemY.SubItems(mintcol).Text = strNoY

                        intReturnVal = Decimal.Compare(CDec(objListItemX.SubItems(mintcol).Text), CDec(objListItemY.SubItems(mintcol).Text))

                        ' Restored in the same Y-then-X order as case 1, for the same reason.
                        objListItemY.SubItems(mintcol).Text = strTempY
                        objListItemX.SubItems(mintcol).Text = strTempX
                End Select
            Else
                ' Cells compare by value only when both are numeric, so "9" sorts before "10". The
                ' text order would put "10" first.
                If (IsNumeric(objListItemX.SubItems(mintcol).Text)) And (IsNumeric(objListItemY.SubItems(mintcol).Text)) Then
                    intReturnVal = Decimal.Compare(CDec(objListItemX.SubItems(mintcol).Text), CDec(objListItemY.SubItems(mintcol).Text))
                Else
                    ' Reached when either cell is not numeric, so "5" against "abc" compares as
                    ' text; the comparison is culture-sensitive and honours mbIgnoreCase.
                    intReturnVal = String.Compare(objListItemX.SubItems(mintcol).Text, objListItemY.SubItems(mintcol).Text, mbIgnoreCase)
                End If
            End If
        End If

        ' Negating flips every branch's result, e.g. Decimal.Compare(9, 10) = -1 becomes 1,
        ' putting 10 above 9.
        If mintSortOrder = SortOrder.Descending Then
            intReturnVal = -intReturnVal
        End If

        Return intReturnVal
    End Function

End Class

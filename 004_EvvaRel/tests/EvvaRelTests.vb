' Tests of the EvvaRel numeric TextBox: the key filter and the Validating rules,
' through a real control.
Public Class EvvaRelTests

    ' Raises the control's own KeyPress and Validating events as a form would.
    Private Class TestBox
        Inherits Global.EvvaRel.EvvaRel

        ''' <summary>
        ''' Text and caret are set before the key is raised because the filter judges a key by where
        ''' it lands in the current text. The result is true when the handler left Handled False, so
        ''' the key would reach the box.
        ''' </summary>
        Public Function Accepts(ByVal strKey As Char, ByVal strText As String, ByVal intPosition As Integer) As Boolean
            Dim e As New KeyPressEventArgs(strKey)
            Me.Text = strText
            Me.SelectionStart = intPosition
            OnKeyPress(e)
            Return Not e.Handled
        End Function

        ''' <summary>
        ''' Raises Validating with a fresh, uncancelled CancelEventArgs and returns the rewritten
        ''' Text. The Cancel flag is never inspected.
        ''' </summary>
        Public Function Validated(ByVal strText As String) As String
            Me.Text = strText
            OnValidating(New System.ComponentModel.CancelEventArgs())
            Return Me.Text
        End Function
    End Class

    <Fact>
    Public Sub KeyFilterAcceptsDigitsAndBackspaceOnly()
        Using box As New TestBox()
            Assert.True(box.Accepts("7"c, "", 0))
            Assert.True(box.Accepts(ChrW(8), "12", 2))
            Assert.False(box.Accepts("a"c, "", 0))
            Assert.False(box.Accepts(" "c, "1", 1))
        End Using
    End Sub

    <Fact>
    Public Sub KeyFilterSeparatorOnlyWithThousandSeparatorAndNotFirst()
        Using box As New TestBox()
            ' A comma is refused until ThousandSeparator is on, and even then it is refused at
            ' position 0.
            Assert.False(box.Accepts(","c, "12", 2))
            box.ThousandSeparator = True
            Assert.True(box.Accepts(","c, "12", 2))
            Assert.False(box.Accepts(","c, "12", 0))
        End Using
    End Sub

    <Fact>
    Public Sub KeyFilterMinusOnlyWhenNegativeAllowedOnceAtStart()
        Using box As New TestBox()
            Assert.False(box.Accepts("-"c, "", 0))
            ' Only a negative MinValue opens the minus key, and then only at position 0 of text
            ' without one.
            box.MinValue = -10
            Assert.True(box.Accepts("-"c, "5", 0))
            Assert.False(box.Accepts("-"c, "5", 1))
            Assert.False(box.Accepts("-"c, "-5", 0))
        End Using
    End Sub

    <Fact>
    Public Sub KeyFilterPointOnlyWithDecimalPlacesAndOnce()
        Using box As New TestBox()
            Assert.False(box.Accepts("."c, "1", 1))
            box.DecimalPlaces = 2
            ' With DecimalPlaces above zero a point is taken, but not a second one.
            Assert.True(box.Accepts("."c, "1", 1))
            Assert.False(box.Accepts("."c, "1.5", 3))
        End Using
    End Sub

    <Fact>
    Public Sub ValidatingBlankKeptWithAllowBlankElseZero()
        Using box As New TestBox()
            Assert.Equal("0", box.Validated(""))
            box.AllowBlank = True
            Assert.Equal("", box.Validated(""))
        End Using
    End Sub

    <Fact>
    Public Sub ValidatingClampsToMaxAndMin()
        Using box As New TestBox()
            box.MinValue = 10
            ' With only MinValue set, 250 is expected to come back as 100, the upper limit the box
            ' starts with.
            Assert.Equal("100", box.Validated("250"))
            Assert.Equal("10", box.Validated("3"))
            box.ThousandSeparator = True
            box.MaxValue = 5000
            ' The typed separator is read through, 9999 is clamped to 5000, and the result is
            ' shown grouped as 5,000.
            Assert.Equal("5,000", box.Validated("9,999"))
            Assert.Equal("1,000", box.Validated("1,000"))
        End Using
    End Sub

    <Fact>
    Public Sub ValidatingDropsLeadingZeros()
        Using box As New TestBox()
            Assert.Equal("7", box.Validated("007"))
            Assert.Equal("0", box.Validated("0"))
        End Using
    End Sub

    <Fact>
    Public Sub ValidatingFormatKeptOnlyWhenItFitsMaxLength()
        Using box As New TestBox()
            box.DecimalPlaces = 2
            box.MaxValue = 100000
            ' 1.5 is padded to two places, while 123 is expected back unchanged.
            Assert.Equal("1.50", box.Validated("1.5"))
            Assert.Equal("123", box.Validated("123"))
            ' A lone minus or point counts as zero.
            Assert.Equal("0.00", box.Validated("-"))
            Assert.Equal("0.00", box.Validated("."))
            box.ThousandSeparator = True
            ' A MaxLength of 10 leaves room for the eight characters of 1,234.50.
            box.MaxLength = 10
            Assert.Equal("1,234.50", box.Validated("1234.5"))
        End Using
    End Sub

End Class

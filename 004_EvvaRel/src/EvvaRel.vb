' A numeric text box that filters keystrokes while typing and, on validation, clamps, trims and
' reformats the entered number. KeyPress rejects characters that the current settings forbid.
' Validating then normalizes the text against MinValue and MaxValue, and hands it to GetFormatText
' when decimals or a separator are wanted. The property setters store values without checking
' them, so every rule is applied only inside these handlers.
Imports System.ComponentModel

Public Class EvvaRel

    Private mdecMaxValue As Decimal = 100
    Private mdecMinValue As Decimal = 0
    Private mintDecimalPlaces As Integer = 0
    Private mbThousandSeparator As Boolean = False
    Private mbAllowBlank As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Public Properties"
    Public Property MaxValue() As Decimal
        Get
            Return mdecMaxValue
        End Get

        Set(ByVal Value As Decimal)
            mdecMaxValue = Value
        End Set
    End Property

    Public Property MinValue() As Decimal
        Get
            Return mdecMinValue
        End Get

        Set(ByVal Value As Decimal)
            mdecMinValue = Value
        End Set
    End Property

    Public Property DecimalPlaces() As Integer
        Get
            Return mintDecimalPlaces
        End Get

        Set(ByVal Value As Integer)
            mintDecimalPlaces = Value
        End Set
    End Property

    Public Property ThousandSeparator() As Boolean
        Get
            Return mbThousandSeparator
        End Get

        Set(ByVal Value As Boolean)
            mbThousandSeparator = Value
        End Set
    End Property

    Public Property AllowBlank() As Boolean
        Get
            Return mbAllowBlank
        End Get

        Set(ByVal Value As Boolean)
            mbAllowBlank = Value
        End Set
    End Property

#End Region

#Region "Events"

    Private Sub NumericTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        Dim intKey As Integer

        intKey = Asc(e.KeyChar)
        ' A key is rejected by setting intKey to 0. Digits, backspace (8) and code 1 always pass.
        Select Case intKey

            Case 48 To 57, 8, 1

            ' A comma is allowed only with ThousandSeparator on and never at the start of the
            ' text.
            Case 44
                If mbThousandSeparator = False Then intKey = 0
                If MyBase.SelectionStart = 0 Then intKey = 0

            ' A minus is allowed only when MinValue is negative, only once, and only at position
            ' 0. The check looks at the whole text, even if a selected minus would be replaced.
            Case 45
                If mdecMinValue >= 0 Then intKey = 0
                If InStr(Me.Text, "-") <> 0 Then intKey = 0
                If MyBase.SelectionStart <> 0 Then intKey = 0

            ' A period is allowed only when DecimalPlaces is above zero and the text has no period
            ' yet.
            Case 46
                If mintDecimalPlaces = 0 Then intKey = 0
                If InStr(Me.Text, ".") <> 0 Then intKey = 0

            Case Else
                intKey = 0

        End Select

        ' Handled = True drops the key so it never reaches the text.
        If intKey = 0 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    '============================================================================
    '数字処理用TextBoxの検証
    '============================================================================
    Private Sub EvvaRel_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Validating
        Dim strDisplay As String

        strDisplay = CStr(sender.text)

        '空白が許可されている場合(AllowBlank = True)でセットされている値が空白であれば何もしない
        If (Me.AllowBlank = True) And (strDisplay = "") Then
            Exit Sub
        End If

        '入力されたvalueに空白がある場合は０をセット
        If strDisplay = "" Then
            strDisplay = "0"
        End If

        '入力されたvalueがMAX値を超えている場合はMAX値をセット
        If Val(Replace(strDisplay, ",", "")) > mdecMaxValue Then
            strDisplay = mdecMaxValue.ToString()
        End If

        '入力されたvalueがMin値に満たない場合はMin値をセット
        If Val(Replace(strDisplay, ",", "")) < mdecMinValue Then
            strDisplay = mdecMinValue.ToString()
        End If

        'Valueの先頭が０であれば不要なので削除する
        If Len(strDisplay) > 1 Then
            ' This keeps "0." intact. "007" becomes "7" and "0.5" stays as it is. "-05" is
            ' untouched because its first character is "-".
            Do While Len(strDisplay) > 1 AndAlso Microsoft.VisualBasic.Left(strDisplay, 1) = "0" AndAlso Mid(strDisplay, 2, 1) <> "."
                strDisplay = Mid(strDisplay, 2)
            Loop
        End If

        '画面(TexBox)にセット
        If mintDecimalPlaces > 0 Or mbThousandSeparator = True Then

            'セットする書式を取得しValueにセット
            strDisplay = GetFormatText(strDisplay)
        End If

        ' e.Cancel is never set, so focus always leaves after the text is rewritten.
        sender.text = strDisplay
    End Sub

    '============================================================================
    '書式の整形部
    '============================================================================
    Private Function GetFormatText(ByVal strDisplay As String) As String
        Dim strFormat As String
        Dim decVal As Decimal
        Dim intLoop As Integer
        Dim strConvert As String

        ' With the separator on and 2 places, the pattern is "#,##0.00", so 1234.5 formats as
        ' "1,234.50".
        strFormat = "###0"

        If mbThousandSeparator Then strFormat = "#,##0"

        If mintDecimalPlaces > 0 Then
            strFormat = strFormat & "."
            For intLoop = 1 To mintDecimalPlaces
                strFormat = strFormat & "0"
            Next intLoop
        End If

        decVal = CDec(Val(Replace(strDisplay, ",", "")))
        strConvert = Format(decVal, strFormat)

        ' If the formatted text would exceed MaxLength, the unformatted input is returned instead.
        If Len(strConvert) > Me.MaxLength Then
        Else
            strDisplay = strConvert
        End If

        Return strDisplay

    End Function
#End Region

End Class

Imports System.Collections
''' <summary>
''' Orders action codes by the part before the last "/", then by the number after it. Example:
''' "M1/2" comes before "M1/10", which plain string order would reverse.
''' </summary>
Public Class ActionComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
       Implements IComparer.Compare

        ' Anything other than two MinutesAction objects is treated as equal.
        If Not TypeOf x Is MinutesAction Or Not TypeOf y Is MinutesAction Then
            Return 0
        End If

        Dim objMinutesAction1 As MinutesAction
        Dim objMinutesAction2 As MinutesAction
        Dim strActionCodePart1 As String
        Dim strActionCodePart2 As String

        objMinutesAction1 = CType(x, MinutesAction)
        objMinutesAction2 = CType(y, MinutesAction)

        'take off ending number in action code
        If objMinutesAction1.ActionCode.LastIndexOf("/") <> -1 Then
            strActionCodePart1 = objMinutesAction1.ActionCode.Substring(0, objMinutesAction1.ActionCode.LastIndexOf("/"))
        End If
        If objMinutesAction2.ActionCode.LastIndexOf("/") <> -1 Then
            strActionCodePart2 = objMinutesAction2.ActionCode.Substring(0, objMinutesAction2.ActionCode.LastIndexOf("/"))
        End If

        'compare and sort according to parts
        If strActionCodePart1 Is Nothing Or strActionCodePart2 Is Nothing Then
            'could not find partial action codes so go to default action code check
            If objMinutesAction1.ActionCode < objMinutesAction2.ActionCode Then
                Return -1
            End If
            If objMinutesAction1.ActionCode = objMinutesAction2.ActionCode Then
                Return 0
            End If
            If objMinutesAction1.ActionCode > objMinutesAction2.ActionCode Then
                Return 1
            End If
        Else
            'sort part codes - if same order will be according to end numbers here.
            If strActionCodePart1 < strActionCodePart2 Then
                Return -1
            ElseIf strActionCodePart1 > strActionCodePart2 Then
                Return 1
            Else
                Dim strCode1() As String = objMinutesAction1.ActionCode.Split("/")
                Dim strCode2() As String = objMinutesAction2.ActionCode.Split("/")
                Dim intActionCode1 As Integer
                Dim intActionCode2 As Integer

                'if actions are same part codes (see earlier check)
                'if the last part of both action codes is a whole number then compare numeric order 
                If Not Integer.TryParse(strCode1(strCode1.Length - 1), intActionCode1) Or Not Integer.TryParse(strCode2(strCode2.Length - 1), intActionCode2) Then
                    'not the same last part so resort to normal string checks
                    If objMinutesAction1.ActionCode < objMinutesAction2.ActionCode Then
                        Return -1
                    End If
                    If objMinutesAction1.ActionCode = objMinutesAction2.ActionCode Then
                        Return 0
                    End If
                    If objMinutesAction1.ActionCode > objMinutesAction2.ActionCode Then
                        Return 1
                    End If
                Else
                    ' Equal prefixes with equal numbers count as equal, e.g. "M1/02" and "M1/2".
                    intActionCode1 = Convert.ToInt32(strCode1(strCode1.Length - 1))
                    intActionCode2 = Convert.ToInt32(strCode2(strCode2.Length - 1))
                    If intActionCode1 < intActionCode2 Then
                        Return -1
                    End If
                    If intActionCode1 = intActionCode2 Then
                        Return 0
                    End If
                    If intActionCode1 > intActionCode2 Then
                        Return 1
                    End If
                End If
            End If
        End If

    End Function

End Class

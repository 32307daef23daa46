''' <summary>
''' Converts number text that may contain spaces, percent signs or decimal commas into a Double.
''' </summary>
Module Kirjaus
    Function yleisVal(ByVal lukuMerkkijono As String) As Double
        Dim n As Integer
        Dim kirjain, s As String

        s = ""
        For n = 1 To Len(lukuMerkkijono)
            kirjain = Mid(lukuMerkkijono, n, 1)
            Select Case kirjain
                Case " "
                    s += ""
                Case "%"
                    s += ""
                Case ","
                    s += "."
                Case Else
                    s += kirjain
            End Select
        Next
        ' Val reads a period as the decimal point, so "1 234,5 %" becomes "1234.5" and gives
        ' 1234.5.
        yleisVal = Val(s)
    End Function
End Module

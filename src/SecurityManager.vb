Imports System.Management

Class SecurityManager

#Region "MainBlock"

    Public Function GetSerial() As Long ' => Get Mac Adress
        Dim query As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim instances As ManagementObjectCollection = query.GetInstances()
        Dim mac As String = "" ' String to save Mac Address
        Dim res As Long = 0 ' Long result

        For Each instance As ManagementObject In instances
            ' Check if Mac is valid
            If CBool(instance("IPEnabled")) Then
                ' If several adapters are IP-enabled, the last one wins. If none is, mac stays
                ' empty and the serial is 0.
                mac = instance("MacAddress").ToString() ' Save Mac as String
            End If
        Next
        query.Dispose()

        Dim i As Integer = 1
        '=> A1-B2-C3-D4-E5-F6
        For Each Car As Char In mac
            If Char.IsDigit(Car) Then 'If Car is a number
                ' Adds res to itself, so each char doubles the total before adding value*2i.
                ' Separators skip but still advance i. For "A1": 20, then 20+20+4=44.
                res += res + Integer.Parse(Car) * (i * 2)
            ElseIf Char.IsLetter(Car) Then 'If Car is a letter
                Select Case (Car.ToString().ToUpper()) ' Assign decimal
                    Case "A"
                        res += res + 10 * (i * 2)
                    Case "B"
                        res += res + 11 * (i * 2)
                    Case "C"
                        res += res + 12 * (i * 2)
                    Case "D"
                        res += res + 13 * (i * 2)
                    Case "E"
                        res += res + 14 * (i * 2)
                    Case "F"
                        res += res + 15 * (i * 2)
                End Select
            End If
            i += 1
        Next
        Return res
    End Function

    Public Function CheckKey(ByVal key As Long) As Boolean    ' => Encode Serial => Compare with key
        'Search Serial Number => GetSerial
        Dim Serial As Long = GetSerial()

        ' Avoids dividing by zero below, which would give Infinity and fail the conversion to
        ' Long.
        If Serial = 0 Then
            Serial = 1
        End If

        'Encode Serial and save
        Dim LoadedKey As Long
        ' "/" divides as Double, and the sum is rounded to Long. For Serial 4: 16+13.25+113 =
        ' 142.25, which gives 142.
        LoadedKey = (Serial * Serial) + (53 / Serial) + (113 * (Serial / 4))

        CheckKey = (LoadedKey = key)
    End Function

#End Region

End Class

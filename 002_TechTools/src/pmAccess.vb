''' <summary>
''' Wraps the native CheckAccessCodeVB entry in pmAccess.dll; the public overload passes the numeric
''' code through and returns True only when the native result is 2.
''' </summary>
Public Class pmAccess

    <System.Runtime.InteropServices.DllImport("pmAccess.dll", EntryPoint:="CheckAccessCodeVB")> _
      Private Shared Function CheckAccessCodeVB(ByVal _programCode As Int32) As Int32
    End Function


    Public Shared Function CheckAccessCodeVB(ByVal swname As String, ByVal swcode As Int32) As Boolean
        Dim result As Int32
        result = CheckAccessCodeVB(swcode)
        If result = 2 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

' Wraps the port COMX: writes text, returns whatever has arrived, and reports how many bytes are
' unread.
Imports System.IO.Ports

Module COM

#Region "Serial tools"

    Public Sub Serial_out(ByVal data As String)
        COMX.Write(data)
    End Sub

    Public Function read_serial() As String
        Return COMX.ReadExisting
    End Function

    Public Function com_buf_cnt() As Integer
        Return COMX.BytesToRead
    End Function

#End Region

End Module

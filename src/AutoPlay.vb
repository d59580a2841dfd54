' Looks up and caches the window message number registered for the QueryCancelAutoPlay string.
Imports System.Runtime.InteropServices

Friend Class AutoPlay

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As IntPtr
    End Function

    Private Shared _autoPlayMsg As Integer = Nothing
    Private Const QueryCancelAutoPlay As String = "QueryCancelAutoPlay"

    Public Shared ReadOnly Property AutoPlayMsg() As Integer
        Get
            ' Zero means not yet looked up; a failed registration also returns zero, so it is
            ' retried on the next read.
            If (_autoPlayMsg = 0) Then
                _autoPlayMsg = RegisterWindowMessage(QueryCancelAutoPlay).ToInt32
            End If
            Return _autoPlayMsg
        End Get
    End Property

End Class

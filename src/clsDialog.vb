''' <summary>
''' The open and save file dialogs of the Cheat Codes window. Each returns the chosen path, or ""
''' when cancelled; FileName keeps the last path chosen.
''' </summary>
Public Class clsDialog
    Public FileName As String = ""

    Public Overridable Function ShowOpen(ByVal Owner As Integer, ByVal Title As String, ByVal StartName As String, ByVal Filter As String) As String
        Using Box As New OpenFileDialog
            Return Show(Box, Owner, Title, StartName, Filter)
        End Using
    End Function

    Public Overridable Function ShowSave(ByVal Owner As Integer, ByVal Title As String, ByVal StartName As String, ByVal Filter As String, ByVal DefaultExt As String) As String
        Using Box As New SaveFileDialog
            Box.DefaultExt = DefaultExt
            Return Show(Box, Owner, Title, StartName, Filter)
        End Using
    End Function

    Private Function Show(ByVal Box As FileDialog, ByVal Owner As Integer, ByVal Title As String, ByVal StartName As String, ByVal Filter As String) As String
        Box.Title = Title
        Box.FileName = StartName
        Box.Filter = Filter
        If Box.ShowDialog(Control.FromHandle(New IntPtr(Owner))) <> DialogResult.OK Then Return ""
        FileName = Box.FileName
        Return FileName
    End Function
End Class

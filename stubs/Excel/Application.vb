''' <summary>
''' Plain stand-in for Excel's Application (Excel is a host program not on this machine): it opens
''' a workbook by checking that the file is there and accepts the macros asked to run, so
''' CrearExcel runs through without Excel. No workbook is changed and no window is shown.
''' </summary>
Public Class Application

    Public ReadOnly Property Workbooks As New Workbooks

    Public Property Visible As Boolean

    Public Function Run(ByVal macro As String, ByVal ParamArray args() As Object) As Object
        If Workbooks.Count = 0 Then Throw New InvalidOperationException("No workbook is open to run " & macro)
        Return Nothing
    End Function

End Class

''' <summary>The workbooks opened through Workbooks.Open: their paths.</summary>
Public Class Workbooks
    Inherits List(Of String)

    Public Function Open(ByVal Filename As String) As String
        If Not File.Exists(Filename) Then Throw New FileNotFoundException(Filename)
        Add(Filename)
        Return Filename
    End Function

End Class

Option Strict On
Option Explicit On 
Imports System.Diagnostics
Imports System.ServiceProcess

''' <summary>
''' Record for one process. Neither constructor sets ID.
''' </summary>
Friend Class ProcessData
    Public Name As String       ' name of the Assembly
    Public Company As String    ' Company name
    Public FileName As String   ' file name
    Public ID As Integer        ' process id
    Public Known As Boolean     ' is this the name of a known process

    ''' <summary>
    ''' An entry made from a name alone counts as known by default.
    ''' </summary>
    Sub New(ByVal n As String)
        Name = n
        Known = True
    End Sub

    Sub New(ByVal n As String, ByVal c As String, ByVal f As String, ByVal k As Boolean)
        Name = n
        Company = c
        FileName = f
        Known = k
    End Sub
End Class

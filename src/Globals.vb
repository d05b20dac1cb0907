''' <summary>
''' Holds assembly-wide shared fields; procs stays Nothing until assigned, and bDescribe starts
''' False.
''' </summary>
Module Globals
    Friend procs As ArrayList
    Friend LastSelected As String
    Friend bDescribe As Boolean = False
End Module

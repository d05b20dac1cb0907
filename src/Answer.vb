' Looks up a process name in an HTML task-list page that SgmlReader parses as HTML, one page per
' lower-cased first letter of the name. All methods share one forward-only reader, so the order of
' calls matters: the constructor's GetTH skips past the header row, then GetInfo runs GetName,
' GetPgmMfg and GetDescRec, each starting where the previous one left the reader. Failures return
' False, and most also put a message in Description and clear bDescribe. A second GetInfo call
' continues from wherever the reader last stopped.
Option Strict On
Option Explicit On 

Imports Sgml
Imports System.Xml
Imports System.Text

Friend Class Answer
    Public Program As String
    Public Company As String
    ''' <summary>
    ''' Filled by GetDescRec with the cell text before the "Recommendation" marker, or with an error
    ''' message when a lookup step fails.
    ''' </summary>
    Public Description As String
    ''' <summary>
    ''' Text after the marker's first 16 characters, or "" when the cell has no marker.
    ''' </summary>
    Public Recommendation As String

    ''' <summary>
    ''' Single cursor over the page; no method rewinds it.
    ''' </summary>
    Private rdr As SgmlReader
    Private name As String

    Sub New(ByVal n As String)
        name = n
        rdr = New SgmlReader
        rdr.DocType = "HTML"
        ' The name must be non-empty, or Substring throws before any reading starts.
        rdr.Href = "http://www.answersthatwork.com/Tasklist_pages/tasklist_" & _
            name.Substring(0, 1).ToLower() & ".htm"
        ' Reading starts here, so GetInfo later begins at the first row after the matched header.
        If Not GetTH("what it is and what you can do") Then
            bDescribe = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when all three steps succeed; Program, Company, Description and
    ''' Recommendation are valid only then.
    ''' </summary>
    Function GetInfo() As Boolean
        Program = ""
        Company = ""
        ' This also clears any message the constructor's GetTH left in Description.
        Description = ""
        Recommendation = ""

        If GetName(name) Then
            If Not GetPgmMfg(Program, Company) Then
                ' This replaces any exception message GetPgmMfg put in Description.
                Description = "Could not get Program and Manufacturer information"
                bDescribe = False
                Return False
            End If
            If Not GetDescRec(Description, Recommendation) Then
                bDescribe = False
                Description = "Could not get the Description and Recommendation"
                Return False
            End If
        Else
            ' A name that is not found leaves Description empty unless a read exception set it.
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Gathers the text of each th cell and checks whether it starts with st, ignoring case; on a
    ''' match it consumes the rest of that row.
    ''' </summary>
    Private Function GetTH(ByVal st As String) As Boolean
        Try
            While rdr.Read()
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        If rdr.Name = "th" Then
                            Dim txt As New StringBuilder("")
                            While rdr.Read()
                                Select Case rdr.NodeType
                                    Case XmlNodeType.Text
                                        Dim t As New StringBuilder(rdr.Value.Trim())
                                        t.Replace(vbCrLf, " ")
                                        Dim c As Integer = 0
                                        Dim e As Integer = t.Length
                                        ' StringBuilder.Replace changes t in place, so the loop
                                        ' runs until the length stops changing and every run of
                                        ' spaces becomes one space. Example: "a    b" has length
                                        ' 6, then 4, then 3, then 3 again, so the loop stops at "a
                                        ' b".
                                        While c <> e
                                            c = e
                                            e = t.Replace("  ", " ").Length
                                        End While
                                        ' The trailing space separates text nodes, and the prefix
                                        ' compare ignores it.
                                        txt.Append(t.ToString() & " ")
                                    Case XmlNodeType.EndElement
                                        If rdr.Name = "th" Then
                                            Exit While
                                        End If
                                End Select
                            End While
                            ' Only st.Length characters are compared, so a longer header that
                            ' begins with st still matches; a header that does not match lets the
                            ' scan go on to the next th.
                            If 0 = String.Compare(txt.ToString(), 0, st, 0, st.Length, True) Then
                                ' Leaves the reader just after the header's closing tr, so the
                                ' next read is the first data row.
                                While rdr.Read()
                                    If rdr.NodeType = XmlNodeType.EndElement And rdr.Name = "tr" Then
                                        Return True
                                    End If
                                End While
                                Return False
                            End If
                        End If
                End Select
            End While
        Catch ex As Exception
            Description = "Failed to read the web page: " & ex.Message
            Return False
        End Try

        ' Reached when the page ends with no matching header.
        Description = "www.answersthatwork.com has changed the format of it's web page."
        Return False
    End Function

    ''' <summary>
    ''' Checks only the first text node of each row's first td, case-insensitively, against the name
    ''' as a prefix. On success the reader stays inside that cell.
    ''' </summary>
    Private Function GetName(ByVal name As String) As Boolean
        ' True once the current row's first cell has been checked, so later td cells in that row
        ' are skipped until the closing tr resets it.
        Dim f As Boolean = False

        Try
            While rdr.Read()
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        If f Then
                        ElseIf rdr.Name = "td" Then
                            While rdr.Read()
                                Select Case rdr.NodeType
                                    Case XmlNodeType.Text
                                        ' Example: the name "svchost" matches a cell reading
                                        ' "svchost.exe". The value is not trimmed, so leading
                                        ' whitespace prevents a match.
                                        If 0 = String.Compare(rdr.Value, 0, name, 0, name.Length, True) Then
                                            Return True
                                        End If
                                        f = True
                                        Exit While
                                End Select
                            End While
                        End If
                    Case XmlNodeType.EndElement
                        If rdr.Name = "tr" Then
                            f = False
                        End If
                End Select
            End While
        Catch ex As Exception
            Description = "Failed to read the web page: " & ex.Message
            Return False
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the next td in the matched row: its first text node is the program and its second is
    ''' the maker.
    ''' </summary>
    Private Function GetPgmMfg(ByRef pgm As String, ByRef mfg As String) As Boolean
        Dim f As Boolean = False

        Try
            While rdr.Read()
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        If rdr.Name = "td" Then
                            While rdr.Read()
                                Select Case rdr.NodeType
                                    Case XmlNodeType.Text
                                        Dim t As New StringBuilder(rdr.Value.Trim())
                                        t.Replace(vbCrLf, " ")
                                        Dim c As Integer = 0
                                        Dim e As Integer = t.Length
                                        While c <> e
                                            c = e
                                            e = t.Replace("  ", " ").Length
                                        End While
                                        ' Both values must come from the same cell, because the td
                                        ' end below returns f without reading a later cell.
                                        If Not f Then
                                            f = True
                                            pgm = t.ToString()
                                        Else
                                            ' Strips parentheses only at the ends, e.g. "(Maker
                                            ' Inc)" becomes "Maker Inc".
                                            mfg = t.ToString.Trim("()".ToCharArray)
                                            While rdr.Read()
                                                If rdr.NodeType = XmlNodeType.EndElement And rdr.Name = "td" Then
                                                    Return True
                                                End If
                                            End While
                                        End If
                                    ' A cell that closes after only the program returns True with
                                    ' mfg left at ""; an empty cell returns False.
                                    Case XmlNodeType.EndElement
                                        If rdr.Name = "td" Then
                                            Return f
                                        End If
                                End Select
                            End While
                        End If
                    ' The row ended before any td held text.
                    Case XmlNodeType.EndElement
                        If rdr.Name = "tr" Then
                            Return False
                        End If
                End Select
            End While
        Catch ex As Exception
            Description = "Failed to read the web page: " & ex.Message
            Return False
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the next td and splits its text nodes at the first one that starts with
    ''' "Recommendation".
    ''' </summary>
    Private Function GetDescRec(ByRef Desc As String, ByRef Rec As String) As Boolean
        Dim f As Boolean = False

        Try
            While rdr.Read()
                Select Case rdr.NodeType
                    Case XmlNodeType.Element
                        If rdr.Name = "td" Then
                            Dim Txt As New StringBuilder("")
                            While rdr.Read()
                                Select Case rdr.NodeType
                                    Case XmlNodeType.Text
                                        ' The comparison uses 14 characters, the length of
                                        ' "Recommendation", on the trimmed value.
                                        If 0 = String.Compare(rdr.Value.Trim, 0, "Recommendation", 0, 14, True) Then
                                            Txt.Replace(vbCrLf, " ")
                                            Dim c As Integer = 0
                                            Dim e As Integer = Txt.Length
                                            While c <> e
                                                c = e
                                                e = Txt.Replace("  ", " ").Length
                                            End While
                                            ' The description may keep one trailing space from the
                                            ' appends.
                                            Desc = Txt.ToString()
                                            f = True
                                            ' Skips 16 characters, e.g. "Recommendation: Leave it"
                                            ' becomes "Leave it". PadRight keeps Substring from
                                            ' throwing on shorter values.
                                            Txt = New StringBuilder(rdr.Value.Trim.PadRight(16).Substring(16) & " ")
                                            ' Length 1 means only the added space remains, e.g.
                                            ' for a bare "Recommendation:", so the buffer starts
                                            ' empty instead.
                                            If Txt.Length = 1 Then
                                                Txt = New StringBuilder("")
                                            End If
                                        Else
                                            Txt.Append(rdr.Value.Trim & " ")
                                        End If
                                    Case XmlNodeType.EndElement
                                        If rdr.Name = "td" Then
                                            Txt.Replace(vbCrLf, " ")
                                            Dim c As Integer = 0
                                            Dim e As Integer = Txt.Length
                                            While c <> e
                                                c = e
                                                e = Txt.Replace("  ", " ").Length
                                            End While
                                            ' Without a marker, the whole cell is the description
                                            ' and the recommendation is "".
                                            If f Then
                                                Rec = Txt.ToString()
                                            Else
                                                Rec = ""
                                                Desc = Txt.ToString()
                                            End If
                                            Return True
                                        End If
                                End Select
                            End While
                            ' The input ended inside the cell.
                            Return False
                        End If
                    Case XmlNodeType.EndElement
                        If rdr.Name = "tr" Then
                            Return False
                        End If
                End Select
            End While
        Catch ex As Exception
            Description = "Failed to read the web page: " & ex.Message
            Return False
        End Try
        Return False
    End Function
End Class

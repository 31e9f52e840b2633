' Stand-in for an Exchange server's public folders over WebDAV, which can't be had here. It serves
' a folder tree on this machine on 127.0.0.1: SEARCH lists a folder's children as a DAV
' multistatus, GET returns a file's bytes. Only the parts of the query that SPMigration sends are
' read: the SELECT list, WHERE "DAV:isfolder" = True and ORDER BY "DAV:displayname".
' Usage: ExchangeServer.exe port folder user password
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml

Public Module ExchangeServer

    Public Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Serving " & args(1) & " on http://127.0.0.1:" & args(0) & "/")
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Serve(context, args(1), args(2), args(3))
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            context.Response.Close()
        End While
    End Sub

    Private Sub Serve(ByVal context As HttpListenerContext, ByVal root As String, ByVal user As String, ByVal password As String)
        ' Basic authentication is checked here: the listener's own challenge, which then waits for
        ' the next request, loses a request now and then under Mono.
        If context.Request.Headers("Authorization") <> "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(user & ":" & password)) Then
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""Exchange""")
            Return
        End If
        Dim relative As String = Regex.Replace(Uri.UnescapeDataString(context.Request.Url.AbsolutePath), "/+", "/").Trim("/"c)
        Dim local As String = Path.Combine(root, relative.Replace("/"c, Path.DirectorySeparatorChar))
        If context.Request.HttpMethod = "GET" AndAlso File.Exists(local) Then
            Dim bytes As Byte() = File.ReadAllBytes(local)
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ElseIf context.Request.HttpMethod = "SEARCH" AndAlso Directory.Exists(local) Then
            Dim query As New XmlDocument()
            query.Load(context.Request.InputStream)
            Dim reply As Byte() = Text.Encoding.UTF8.GetBytes(Search(local, "http://127.0.0.1:" & context.Request.Url.Port & "/" & relative, query.DocumentElement.InnerText))
            context.Response.StatusCode = 207
            context.Response.ContentType = "text/xml"
            context.Response.OutputStream.Write(reply, 0, reply.Length)
        Else
            context.Response.StatusCode = 404
        End If
    End Sub

    ''' <summary>One a:response per child of folder, with each selected property that applies.</summary>
    Private Function Search(ByVal folder As String, ByVal url As String, ByVal sql As String) As String
        Dim entries As New List(Of String)(Directory.GetDirectories(folder))
        If Not Regex.IsMatch(sql, """DAV:isfolder""\s*=\s*True", RegexOptions.IgnoreCase) Then entries.AddRange(Directory.GetFiles(folder))
        If sql.Contains("ORDER BY ""DAV:displayname""") Then entries.Sort(Function(a, b) String.Compare(Path.GetFileName(a), Path.GetFileName(b), StringComparison.OrdinalIgnoreCase))
        Dim selected As MatchCollection = Regex.Matches(sql.Substring(0, sql.IndexOf(" FROM ")), """([^""]+)""")
        Dim xml As New Text.StringBuilder("<?xml version=""1.0""?><a:multistatus xmlns:a=""DAV:"" xmlns:d=""urn:schemas:httpmail:"">")
        For Each entry As String In entries
            Dim name As String = Path.GetFileName(entry)
            Dim isFolder As Boolean = Directory.Exists(entry)
            xml.Append("<a:response><a:propstat><a:status>HTTP/1.1 200 OK</a:status><a:prop>")
            For Each m As Match In selected
                Dim value As String = Nothing
                Select Case m.Groups(1).Value
                    Case "DAV:displayname" : value = name
                    Case "DAV:href" : value = url & "/" & Uri.EscapeDataString(name)
                    Case "DAV:contentclass" : value = If(isFolder, "urn:content-classes:folder", "urn:content-classes:document")
                    Case "DAV:hassubs" : If isFolder Then value = If(Directory.GetDirectories(entry).Length > 0, "1", "0")
                    Case "urn:schemas:httpmail:subject", "urn:schemas:httpmail:attachmentfilename" : If Not isFolder Then value = name
                    Case "urn:schemas:httpmail:hasattachment" : If Not isFolder Then value = "1"
                End Select
                If value IsNot Nothing Then
                    Dim tag As String = m.Groups(1).Value.Replace("urn:schemas:httpmail:", "d:").Replace("DAV:", "a:")
                    xml.Append("<" & tag & ">" & Escape(value) & "</" & tag & ">")
                End If
            Next
            xml.Append("</a:prop></a:propstat></a:response>")
        Next
        Return xml.Append("</a:multistatus>").ToString()
    End Function

    Private Function Escape(ByVal text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

End Module

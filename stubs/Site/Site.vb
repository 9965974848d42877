' Stand-in for the club's booking web site and for the fixed update and support pages, which can't
' be had here. Start: mono Site.exe PORT [data file]; the data file (site.xml beside it by default)
' holds the site's id, account, modules, courses, roster and the version that the update page
' announces. It answers on http://*:PORT/, also the requests that the program sends through its
' proxy setting, and logs one line per request.
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Xml

Module Site
    Private data As New XmlDocument

    Sub Main(ByVal args As String())
        data.Load(If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site.xml")))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Site stand-in listening on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As String
            Try
                body = Answer(context.Request)
            Catch ex As Exception
                context.Response.StatusCode = 500
                body = ex.Message
            End Try
            Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & context.Request.Url.ToString() & " -> " & context.Response.StatusCode & ", " & body.Length & " chars")
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
            context.Response.ContentType = If(body.StartsWith("<html>"), "text/html", "text/plain") & "; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(ByVal request As HttpListenerRequest) As String
        Dim site As XmlElement = data.DocumentElement
        Dim path As String = request.Url.AbsolutePath.ToLower()
        Dim query = request.QueryString
        If path.Contains("/autoupdate/autoupdate") Then
            Return "Netcaddy Pro,Brinodor,Windows,Setup,Full install,Release,NetcaddyPro:" & site.GetAttribute("version")
        End If
        If Not path.EndsWith("/backupxml/delivery.aspx") AndAlso Not path.EndsWith("/dashboard.aspx") Then
            Return "<html><body><h1>Page " & HttpUtility.HtmlEncode(request.Url.AbsolutePath) & "</h1></body></html>"
        End If

        Dim moduleName As String = "Golf"
        If path.Contains("/resourcebookingmgr/") Then moduleName = "Reservations"
        If path.Contains("/diningbookingmgr/") Then moduleName = "Dining"
        If query("req") IsNot Nothing AndAlso query("siteid") <> site.GetAttribute("id") Then Return ""
        Select Case LCase(query("req"))
            Case "enabledmodules"
                Return If(site(LCase(moduleName)) Is Nothing, "", site(LCase(moduleName)).InnerText)
            Case "getcourses"
                Return String.Join("::", site.SelectNodes("course").Cast(Of XmlElement)().Select(Function(c) c.GetAttribute("id") & "~~" & c.GetAttribute("name")))
        End Select

        Dim token = HttpUtility.ParseQueryString(New tripleDES().Decrypt(query("token")))
        If token("id") <> site.GetAttribute("user") OrElse token("pw") <> site.GetAttribute("password") Then Return "Login Error"
        If path.EndsWith("/dashboard.aspx") Then
            Return "<html><body><h1>" & moduleName & " dashboard</h1><p>User: " & HttpUtility.HtmlEncode(token("id")) & "</p><p>Class: " & HttpUtility.HtmlEncode(query("class")) & "</p></body></html>"
        End If
        If token("siteid") <> site.GetAttribute("id") Then Return ""

        Dim members = site.SelectNodes("member").Cast(Of XmlElement)()
        Dim day As String = token("date")
        If query("POS") = "true" Then
            Return String.Join(vbCrLf, members.Select(Function(m) String.Join(",", token("reqType"), day, moduleName, token("class"), token("courseId"), m.GetAttribute("id"), m.GetAttribute("name"))))
        ElseIf query("custom") = "true" Then
            Return String.Join(vbCrLf, members.Select(Function(m) String.Join(",", token("exportFormat"), day, moduleName, token("class"), token("courseId"), m.GetAttribute("name"))))
        ElseIf token("rosterXML") = "true" Then
            Return "<?xml version=""1.0"" encoding=""utf-8"" ?>" & <Roster><%= From m In members Select <Member id=<%= m.GetAttribute("id") %> name=<%= m.GetAttribute("name") %>/> %></Roster>.ToString()
        End If
        ' The program takes a backup only where "<Netcaddy>" stands after the declaration, so the root has no attributes.
        Dim backup = <Netcaddy>
                         <Date><%= day %></Date>
                         <Module><%= moduleName %></Module>
                         <Site><%= token("siteid") %></Site>
                         <%= From m In members Select <Booking member=<%= m.GetAttribute("name") %>/> %>
                     </Netcaddy>
        Return "<?xml version=""1.0"" encoding=""utf-8"" ?><?xml-stylesheet type=""text/xsl"" href=""Default.xsl"" ?>" & backup.ToString()
    End Function
End Module

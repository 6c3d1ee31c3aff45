' Stand-in for the eQSL.cc web server, which can't be reached from this machine. A small HTTP
' server (HttpListener on 127.0.0.1) that generates, from its own data folder, the pages the
' program requests, in the layouts its parsers read: the login pages, the Archive selector and
' month / day pages, the card pages (DisplayeQSL.cfm, GeteQSL.cfm) with the card image drawn from
' the QSO's fields, and the upload (enterADIF.cfm) and Log Entry
' (enterLog.cfm) pages. Data folder: accounts.txt (CALL:password lines); CALL\inbox.adi (the
' QSOs received by that account); CALL\sent.adi (the QSOs it uploaded or entered, written here).
' Usage: mono eQSLServer.exe PORT DATA_FOLDER [GETEQSL_LIMIT_PER_MINUTE]
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Net
Imports System.Threading

Public Module Adif
    ''' <summary>
    ''' The records of an ADIF text, each field name in upper case.
    ''' </summary>
    Public Function Parse(ByVal text As String) As List(Of Dictionary(Of String, String))
        Dim list As New List(Of Dictionary(Of String, String))
        Dim rec As New Dictionary(Of String, String)
        Dim eoh As Integer = text.IndexOf("<EOH>", StringComparison.OrdinalIgnoreCase)
        Dim i As Integer = If(eoh >= 0, eoh + 5, 0)
        While True
            Dim lt As Integer = text.IndexOf("<"c, i)
            If lt < 0 Then Exit While
            Dim gt As Integer = text.IndexOf(">"c, lt)
            If gt < 0 Then Exit While
            Dim tag() As String = text.Substring(lt + 1, gt - lt - 1).Split(":"c)
            Dim name As String = tag(0).Trim.ToUpperInvariant
            i = gt + 1
            If name = "EOR" Then
                list.Add(rec)
                rec = New Dictionary(Of String, String)
            ElseIf tag.Length > 1 Then
                Dim len As Integer = CInt(Val(tag(1)))
                len = Math.Min(len, text.Length - i)
                rec(name) = text.Substring(i, len)
                i += len
            End If
        End While
        Return list
    End Function

    Public Function Write(ByVal rec As Dictionary(Of String, String)) As String
        Dim sb As New StringBuilder
        For Each kv In rec
            sb.Append("<" & kv.Key & ":" & kv.Value.Length & ">" & kv.Value & " ")
        Next
        Return sb.ToString & "<EOR>" & vbCrLf
    End Function
End Module

''' <summary>
''' One received QSO, as the pages show it.
''' </summary>
Public Class Qso
    Public Index As Integer
    Public Rec As Dictionary(Of String, String)

    Public Function F(ByVal name As String) As String
        Dim v As String = Nothing
        Return If(Rec.TryGetValue(name, v), v, "")
    End Function
    Public ReadOnly Property Callsign As String
        Get
            Return F("CALL").ToUpperInvariant
        End Get
    End Property
    Public ReadOnly Property QsoDate As DateTime
        Get
            Dim d As String = F("QSO_DATE")
            Dim t As String = (F("TIME_ON") & "0000").Substring(0, 4)
            Return New DateTime(CInt(d.Substring(0, 4)), CInt(d.Substring(4, 2)), CInt(d.Substring(6, 2)), CInt(t.Substring(0, 2)), CInt(t.Substring(2, 2)), 0)
        End Get
    End Property
    Public ReadOnly Property Band As String
        Get
            Return F("BAND").ToUpperInvariant
        End Get
    End Property
    Public ReadOnly Property Mode As String
        Get
            Return F("MODE").ToUpperInvariant
        End Get
    End Property
End Class

Public Class Server
    Private ReadOnly listener As New HttpListener
    Private ReadOnly dataDir As String
    Private ReadOnly geteqslLimit As Integer
    Private ReadOnly geteqslTimes As New List(Of DateTime)
    Private ReadOnly sessions As New Dictionary(Of String, String)
    Private ReadOnly lock As New Object

    Public Sub New(ByVal port As Integer, ByVal dataDir As String, Optional ByVal geteqslLimit As Integer = 0)
        Me.dataDir = dataDir
        Me.geteqslLimit = geteqslLimit
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        listener.Start()
        Dim t As New Thread(Sub()
                                While listener.IsListening
                                    Dim ctx As HttpListenerContext
                                    Try
                                        ctx = listener.GetContext()
                                    Catch
                                        Exit While
                                    End Try
                                    ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
                                End While
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    '' ==== data ====
    Private Function Password(ByVal callsign As String) As String
        For Each line As String In File.ReadAllLines(Path.Combine(dataDir, "accounts.txt"))
            Dim p() As String = line.Split(":"c)
            If p.Length >= 2 AndAlso String.Equals(p(0).Trim, callsign, StringComparison.OrdinalIgnoreCase) Then Return p(1).Trim
        Next
        Return Nothing
    End Function

    Private Function AccountDir(ByVal account As String) As String
        Return Path.Combine(dataDir, account.Replace("/", "_").ToUpperInvariant)
    End Function

    Private Function Inbox(ByVal account As String) As List(Of Qso)
        Dim file As String = Path.Combine(AccountDir(account), "inbox.adi")
        Dim list As New List(Of Qso)
        If Not IO.File.Exists(file) Then Return list
        Dim n As Integer = 0
        For Each r In Adif.Parse(IO.File.ReadAllText(file))
            n += 1
            list.Add(New Qso With {.Index = n, .Rec = r})
        Next
        Return list.OrderBy(Function(q) q.QsoDate).ThenBy(Function(q) q.Index).ToList
    End Function

    Private Sub AddSent(ByVal account As String, ByVal recs As IEnumerable(Of Dictionary(Of String, String)))
        SyncLock lock
            Directory.CreateDirectory(AccountDir(account))
            IO.File.AppendAllText(Path.Combine(AccountDir(account), "sent.adi"), String.Concat(recs.Select(AddressOf Adif.Write)))
        End SyncLock
    End Sub

    '' ==== HTTP ====
    Private Shared Function ParseQuery(ByVal q As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part As String In q.TrimStart("?"c).Split("&"c)
            If part = "" Then Continue For
            Dim eq As Integer = part.IndexOf("="c)
            Dim k As String = If(eq < 0, part, part.Substring(0, eq))
            Dim v As String = If(eq < 0, "", part.Substring(eq + 1))
            d(Uri.UnescapeDataString(k.Replace("+", " "))) = Uri.UnescapeDataString(v.Replace("+", " "))
        Next
        Return d
    End Function

    Private Shared Sub Reply(ByVal ctx As HttpListenerContext, ByVal body As Byte(), ByVal type As String, Optional ByVal status As Integer = 200)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = type
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    Private Shared Sub Html(ByVal ctx As HttpListenerContext, ByVal title As String, ByVal body As String)
        Reply(ctx, Encoding.UTF8.GetBytes("<HTML><HEAD><TITLE>" & title & "</TITLE></HEAD>" & vbCrLf & "<BODY>" & vbCrLf & body & vbCrLf & "</BODY></HTML>" & vbCrLf), "text/html; charset=utf-8")
    End Sub

    Private Function SessionAccount(ByVal ctx As HttpListenerContext) As String
        Dim c As Cookie = ctx.Request.Cookies("CFTOKEN")
        If c Is Nothing Then Return Nothing
        SyncLock lock
            Dim acc As String = Nothing
            Return If(sessions.TryGetValue(c.Value, acc), acc, Nothing)
        End SyncLock
    End Function

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Try
            Dim raw As String = ctx.Request.RawUrl
            Dim q As Integer = raw.IndexOf("?"c)
            Dim p As String = Uri.UnescapeDataString(If(q < 0, raw, raw.Substring(0, q))).ToLowerInvariant
            Dim query = ParseQuery(If(q < 0, "", raw.Substring(q)))
            Dim form As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim body As Byte() = New Byte() {}
            If ctx.Request.HttpMethod = "POST" Then
                Using ms As New MemoryStream
                    ctx.Request.InputStream.CopyTo(ms)
                    body = ms.ToArray
                End Using
                If Not If(ctx.Request.ContentType, "").StartsWith("multipart/") Then form = ParseQuery(Encoding.UTF8.GetString(body))
            End If
            Select Case p
                Case "/qslcard/login.cfm", "/qslcard/index.cfm", "/", "/qslcard/"
                    LoginPage(ctx)
                Case "/qslcard/loginfinish.cfm"
                    LoginFinish(ctx, form)
                Case "/qslcard/geteqsl.cfm"
                    GeteQSL(ctx, query)
                Case Else
                    If p.StartsWith("/cffileservlet/_cf_image/") Then
                        CardImage(ctx, Path.GetFileNameWithoutExtension(p))
                        Exit Select
                    End If
                    Dim account As String = SessionAccount(ctx)
                    If account Is Nothing Then
                        LoginPage(ctx)
                        Exit Select
                    End If
                    Select Case p
                        Case "/qslcard/logout.cfm"
                            SyncLock lock
                                sessions.Remove(ctx.Request.Cookies("CFTOKEN").Value)
                            End SyncLock
                            Html(ctx, "Log Out - eQSL.cc", "<P>You have been logged out.</P>")
                        Case "/qslcard/inboxselector.cfm"
                            Selector(ctx, account)
                        Case "/qslcard/inbox.cfm"
                            InboxPage(ctx, account, query)
                        Case "/qslcard/displayeqsl.cfm"
                            Dim found = Inbox(account).FirstOrDefault(Function(x) x.Callsign = query("Callsign").ToUpperInvariant AndAlso x.QsoDate.ToString("yyyy-MM-dd HH:mm:00.0") = query("QSODate") AndAlso x.Band = query("Band").ToUpperInvariant AndAlso x.Mode = query("Mode").ToUpperInvariant)
                            CardPage(ctx, account, found)
                        Case "/qslcard/enteradif.cfm"
                            EnterAdif(ctx, account, body)
                        Case "/qslcard/enterlog.cfm"
                            EnterLog(ctx, account, form)
                        Case Else
                            Reply(ctx, Encoding.UTF8.GetBytes("Not Found"), "text/plain", 404)
                    End Select
            End Select
        Catch ex As Exception
            Try
                Reply(ctx, Encoding.UTF8.GetBytes(ex.ToString), "text/plain", 500)
            Catch
            End Try
        End Try
    End Sub

    '' ==== pages ====
    Private Shared Sub LoginPage(ByVal ctx As HttpListenerContext)
        Html(ctx, "Log In - eQSL.cc",
             "<FORM ACTION=""LoginFinish.cfm"" METHOD=""POST"">" & vbCrLf &
             "Callsign: <INPUT TYPE=""text"" ID=""Callsign"" NAME=""Callsign"" VALUE=""""><BR>" & vbCrLf &
             "Password: <INPUT TYPE=""password"" ID=""EnteredPassword"" NAME=""EnteredPassword"" VALUE=""""><BR>" & vbCrLf &
             "<INPUT TYPE=""submit"" NAME=""Login"" VALUE=""Log In"">" & vbCrLf & "</FORM>")
    End Sub

    Private Sub LoginFinish(ByVal ctx As HttpListenerContext, ByVal form As Dictionary(Of String, String))
        Dim callsign As String = If(form.ContainsKey("Callsign"), form("Callsign").Trim.ToUpperInvariant, "")
        Dim pw As String = Password(callsign)
        If pw Is Nothing OrElse Not form.ContainsKey("EnteredPassword") OrElse form("EnteredPassword") <> pw Then
            Html(ctx, "Log In - eQSL.cc", "<P>The log in failed: wrong user name or password.</P>")
            Exit Sub
        End If
        Dim token As String = Guid.NewGuid.ToString("N")
        SyncLock lock
            sessions(token) = callsign
        End SyncLock
        ctx.Response.AppendCookie(New Cookie("CFTOKEN", token, "/"))
        Html(ctx, "Home Page - 5th Generation - eQSL.cc",
             "<P>" & callsign & ", you are Logged In!</P>" & vbCrLf &
             "<A HREF=""InBox.cfm"">InBox</A> <A HREF=""InBoxSelector.cfm?Archive=1"">Archive</A> <A HREF=""logout.cfm"">Log Out</A>")
    End Sub

    Private Sub Selector(ByVal ctx As HttpListenerContext, ByVal account As String)
        Dim sb As New StringBuilder("<H2>TABLE OF CONTENTS</H2>" & vbCrLf & "Dates<BR>" & vbCrLf)
        For Each g In Inbox(account).GroupBy(Function(x) x.QsoDate.ToString("yyyy MM")).OrderByDescending(Function(x) x.Key)
            sb.Append("<A HREF=""InBox.cfm?Archive=1&LimitDateMonth=" & g.Key.Replace(" ", "%20") & """>" & vbCrLf)
            sb.Append(g.Count & "</A>" & vbCrLf & "<BR>" & vbCrLf)
        Next
        ' Only the month links are generated, so the Countries heading has no entries under it
        ' here.
        sb.Append("Countries<BR>")
        Html(ctx, "Archive - eQSL.cc", sb.ToString)
    End Sub

    ''' <summary>
    ''' In this stub, InBox.cfm with no date filter lists every received QSO, and Archive=1 changes
    ''' nothing, while on eQSL.cc the InBox and the Archive hold different cards.
    ''' </summary>
    Private Sub InboxPage(ByVal ctx As HttpListenerContext, ByVal account As String, ByVal query As Dictionary(Of String, String))
        Dim qsos As IEnumerable(Of Qso) = Inbox(account)
        If query.ContainsKey("LimitDateMonth") Then
            qsos = qsos.Where(Function(x) x.QsoDate.ToString("yyyy MM") = query("LimitDateMonth"))
        ElseIf query.ContainsKey("LimitDateLo") Then
            Dim ci = Globalization.CultureInfo.InvariantCulture
            Dim lo, hi As DateTime
            If Not DateTime.TryParseExact(query("LimitDateLo"), "MM/dd/yyyy", ci, Globalization.DateTimeStyles.None, lo) Then lo = DateTime.MaxValue
            If Not DateTime.TryParseExact(query("LimitDateHi"), "MM/dd/yyyy", ci, Globalization.DateTimeStyles.None, hi) Then hi = DateTime.MinValue
            qsos = qsos.Where(Function(x) x.QsoDate.Date >= lo AndAlso x.QsoDate.Date <= hi)
        End If
        Dim sb As New StringBuilder("<P><STRONG>Note: </STRONG>Archive</P>" & vbCrLf & "<TABLE>" & vbCrLf)
        For Each x As Qso In qsos
            Dim d As DateTime = x.QsoDate
            Dim link As String = "DisplayeQSL.cfm?Callsign=" & Uri.EscapeDataString(x.Callsign) & "&VisitorCallsign=" & Uri.EscapeDataString(account) &
                "&QSODate=" & d.ToString("yyyy") & "%2D" & d.ToString("MM") & "%2D" & d.ToString("dd") & "%20" & d.ToString("HH") & "%3A" & d.ToString("mm") & "%3A00%2E0&Band=" & x.Band & "&Mode=" & x.Mode
            Dim rst As String = x.F("RST_SENT") & If(x.F("QSLMSG") <> "", "<BR>" & x.F("QSLMSG"), "")
            Dim ag As String = If(x.F("APP_EQSL_AG") = "N", "&nbsp;", "<A HREF=""Javascript:popupGraphic('DisplayAGCertificate.cfm?x=" & x.Index & "', 1, 1)"">AG</A>")
            sb.Append("<TR><TD CLASS=q><INPUT TYPE=""HIDDEN"" NAME=""QSLIDLine"" VALUE=""" & (1000 + x.Index) & """><TD CLASS=""q"" ALIGN=""CENTER""><A HREF=""Javascript:popupPrintPage('" & link & "', '', '')"">View</A></TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""LEFT"">" & x.Callsign & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""CENTER"">" & d.ToString("yyyy-MM-dd") & "<BR>" & d.ToString("HH:mm") & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""CENTER"">" & x.Band & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""CENTER"">" & x.Mode & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""LEFT"">" & If(x.F("COUNTRY") = "", "&nbsp;", x.F("COUNTRY")) & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""LEFT"">" & If(rst = "", "&nbsp;", rst) & "</TD>" & vbCrLf)
            sb.Append("<TD CLASS=""q"" ALIGN=""CENTER"">" & ag & "</TD>" & vbCrLf & "</TR>" & vbCrLf)
        Next
        sb.Append("</TABLE>")
        Html(ctx, "InBox - eQSL.cc", sb.ToString)
    End Sub

    Private Shared Function ImageLine(ByVal account As String, ByVal x As Qso) As String
        Return "<img src=""/CFFileServlet/_cf_image/" & account.Replace("/", "_") & "_" & x.Index & ".jpg"" alt="""" />"
    End Function

    Private Shared Sub CardPage(ByVal ctx As HttpListenerContext, ByVal account As String, ByVal x As Qso)
        If x Is Nothing Then
            Html(ctx, "eQSL - eQSL.cc", "<P>Error: No match on eQSL_User, CallsignFrom, QSO date, band and mode</P>")
        Else
            Html(ctx, "eQSL - eQSL.cc", "<CENTER>" & vbCrLf & ImageLine(account, x) & vbCrLf & "</CENTER>")
        End If
    End Sub

    Private Sub GeteQSL(ByVal ctx As HttpListenerContext, ByVal query As Dictionary(Of String, String))
        Dim get_ As Func(Of String, String) = Function(k) If(query.ContainsKey(k), query(k), "")
        Dim account As String = get_("Username").ToUpperInvariant
        Dim pw As String = Password(account)
        If pw Is Nothing OrElse pw <> get_("Password") Then
            Html(ctx, "eQSL - eQSL.cc", "<P>Error: Invalid Username or Password</P>")
            Exit Sub
        End If
        If geteqslLimit > 0 Then
            SyncLock lock
                geteqslTimes.RemoveAll(Function(t) t < DateTime.Now.AddMinutes(-1))
                geteqslTimes.Add(DateTime.Now)
                If geteqslTimes.Count > geteqslLimit Then
                    Html(ctx, "eQSL - eQSL.cc", "<P>Warning: Processor Overload - please slow down your requests</P>")
                    Exit Sub
                End If
            End SyncLock
        End If
        Dim found = Inbox(account).FirstOrDefault(Function(x) x.Callsign = get_("CallsignFrom").ToUpperInvariant AndAlso x.Band = get_("QSOBand").ToUpperInvariant AndAlso
                                                        x.Mode = get_("QSOMode").ToUpperInvariant AndAlso x.QsoDate.Year = Val(get_("QSOYear")) AndAlso x.QsoDate.Month = Val(get_("QSOMonth")) AndAlso
                                                        x.QsoDate.Day = Val(get_("QSODay")) AndAlso x.QsoDate.Hour = Val(get_("QSOHour")) AndAlso x.QsoDate.Minute = Val(get_("QSOMinute")))
        CardPage(ctx, account, found)
    End Sub

    ''' <summary>
    ''' The card of account's QSO n, drawn from its fields as a JPEG.
    ''' </summary>
    Private Sub CardImage(ByVal ctx As HttpListenerContext, ByVal name As String)
        Dim cut As Integer = name.LastIndexOf("_"c)
        Dim account As String = name.Substring(0, Math.Max(cut, 0)).ToUpperInvariant
        Dim x As Qso = If(cut > 0, Inbox(account).FirstOrDefault(Function(q) q.Index = Val(name.Substring(cut + 1))), Nothing)
        If x Is Nothing Then
            Reply(ctx, Encoding.UTF8.GetBytes("Not Found"), "text/plain", 404)
            Exit Sub
        End If
        ' Every card here is the same plain 480 by 300 picture, with the callsign, the date, band,
        ' mode, RST and message, while eQSL.cc serves the card design the sender chose.
        Using bmp As New Bitmap(480, 300), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(Color.FromArgb(230, 240, 255))
            Using big As New Font(FontFamily.GenericSansSerif, 28, FontStyle.Bold), small As New Font(FontFamily.GenericSansSerif, 12)
                g.DrawString(x.Callsign, big, Brushes.DarkBlue, 20, 20)
                g.DrawString("To: " & account, small, Brushes.Black, 20, 90)
                g.DrawString(x.QsoDate.ToString("yyyy-MM-dd HH:mm") & " UTC   " & x.Band & "   " & x.Mode & "   RST " & x.F("RST_SENT"), small, Brushes.Black, 20, 120)
                g.DrawString(x.F("QSLMSG"), small, Brushes.Black, 20, 150)
            End Using
            bmp.Save(ms, ImageFormat.Jpeg)
            Reply(ctx, ms.ToArray, "image/jpeg")
        End Using
    End Sub

    ''' <summary>
    ''' GET: the upload form. POST (multipart): the ADIF file's QSOs go to the account's sent log.
    ''' </summary>
    Private Sub EnterAdif(ByVal ctx As HttpListenerContext, ByVal account As String, ByVal body As Byte())
        If ctx.Request.HttpMethod <> "POST" Then
            Html(ctx, "Upload ADIF - eQSL.cc",
                 "<FORM ACTION=""enterADIF.cfm"" METHOD=""POST"" ENCTYPE=""multipart/form-data"">" & vbCrLf &
                 "<INPUT TYPE=""file"" NAME=""Filename"" SIZE=""50""><BR>" & vbCrLf &
                 "<INPUT TYPE=""submit"" NAME=""UploadButton"" VALUE=""Upload"">" & vbCrLf & "</FORM>")
            Exit Sub
        End If
        ' The ADIF is the content of the part that carries a filename.
        Dim text As String = Encoding.UTF8.GetString(body)
        Dim part As Integer = text.IndexOf("filename=", StringComparison.OrdinalIgnoreCase)
        Dim start As Integer = If(part < 0, -1, text.IndexOf(vbCrLf & vbCrLf, part))
        Dim recs = If(start < 0, New List(Of Dictionary(Of String, String)), Adif.Parse(text.Substring(start + 4)))
        AddSent(account, recs)
        ' Every parsed record is stored and reported as added, even duplicates and incomplete
        ' ones, while eQSL.cc checks each record and can reject some.
        Html(ctx, "Upload ADIF - eQSL.cc", "<P>Result: " & recs.Count & " out of " & recs.Count & " records added</P>")
    End Sub

    Private Shared Function Options(ByVal values As IEnumerable(Of String)) As String
        Return String.Concat(values.Select(Function(v) "<OPTION VALUE=""" & v & """>" & v & vbCrLf))
    End Function

    ''' <summary>
    ''' GET: the Log Entry page (a search form, a news form, then the entry form). POST: the first
    ''' post asks about notification; the answer adds the QSO to the sent log.
    ''' </summary>
    Private Sub EnterLog(ByVal ctx As HttpListenerContext, ByVal account As String, ByVal form As Dictionary(Of String, String))
        Dim years = Enumerable.Range(1990, DateTime.Now.Year - 1989).Select(Function(y) y.ToString)
        Dim months = Globalization.CultureInfo.InvariantCulture.DateTimeFormat.AbbreviatedMonthNames.Take(12)
        Dim days = Enumerable.Range(1, 31).Select(Function(d) d.ToString)
        ' Only these bands and modes are offered here; the real entry form lists more modes.
        Dim bands = {"2190M", "630M", "160M", "80M", "60M", "40M", "30M", "20M", "17M", "15M", "12M", "10M", "6M", "4M", "2M", "1.25M", "70CM", "33CM", "23CM", "13CM"}
        Dim modes = {"AM", "CW", "FM", "FT4", "FT8", "JT65", "JT9", "MFSK", "PSK31", "RTTY", "SSB", "SSTV"}
        If form.Count = 0 Then
            Html(ctx, "Log Entry - eQSL.cc",
                 "<FORM ACTION=""Search.cfm"" METHOD=""GET""><INPUT TYPE=""text"" NAME=""q""></FORM>" & vbCrLf &
                 "<FORM ACTION=""News.cfm"" METHOD=""GET""><INPUT TYPE=""hidden"" NAME=""n"" VALUE=""1""></FORM>" & vbCrLf &
                 "<FORM ACTION=""enterLog.cfm"" METHOD=""POST"">" & vbCrLf &
                 "<INPUT TYPE=""text"" ID=""VisitorCallsign"" NAME=""VisitorCallsign"" VALUE="""">" & vbCrLf &
                 "<select name=""QSOYear"" id=""QSOYear"">" & vbCrLf & String.Concat(years.Select(Function(y) "<OPTION >" & y & "</OPTION>" & vbCrLf)) & "</select>" & vbCrLf &
                 "<select name=""QSOMonth"" id=""QSOMonth"">" & vbCrLf & String.Concat(months.Select(Function(m, i) "<OPTION VALUE=""" & (i + 1) & """>" & m & "</OPTION>" & vbCrLf)) & "</select>" & vbCrLf &
                 "<select name=""QSODay"" id=""QSODay"">" & vbCrLf & String.Concat(days.Select(Function(d) "<OPTION VALUE=""" & d & """>" & d & "</OPTION>" & vbCrLf)) & "</select>" & vbCrLf &
                 "<INPUT TYPE=""text"" ID=""QSOTime"" NAME=""QSOTime"" VALUE="""">" & vbCrLf &
                 "<select name=""Band"" id=""Band"">" & vbCrLf & String.Concat(bands.Select(Function(b) "<OPTION VALUE=""" & b & """>" & b.ToLowerInvariant & "</OPTION>" & vbCrLf)) & "</select>" & vbCrLf &
                 "<select name=""Mode"" id=""Mode"">" & vbCrLf & String.Concat(modes.Select(Function(m) "<OPTION VALUE=""" & m & """>" & m & "</OPTION>" & vbCrLf)) & "</select>" & vbCrLf &
                 "<INPUT TYPE=""text"" ID=""RSTSent"" NAME=""RSTSent"" VALUE="""">" & vbCrLf &
                 "<INPUT TYPE=""text"" ID=""Comment"" NAME=""Comment"" VALUE="""">" & vbCrLf &
                 "<INPUT TYPE=""submit"" NAME=""Submit"" VALUE=""Enter"">" & vbCrLf & "</FORM>")
            Exit Sub
        End If
        Dim qso As New Dictionary(Of String, String)
        For Each k In {"VisitorCallsign", "QSOYear", "QSOMonth", "QSODay", "QSOTime", "Band", "Mode", "RSTSent", "Comment"}
            qso(k) = If(form.ContainsKey(k), form(k), "")
        Next
        Dim fields As String = String.Concat(qso.Select(Function(kv) "<INPUT TYPE=""hidden"" NAME=""" & kv.Key & """ VALUE=""" & WebUtility.HtmlEncode(kv.Value) & """>" & vbCrLf))
        If Not form.ContainsKey("Notify") Then
            Html(ctx, "Log Entry - eQSL.cc",
                 "<FORM ACTION=""enterLog.cfm"" METHOD=""POST"">" & vbCrLf & fields &
                 "<INPUT TYPE=""submit"" NAME=""Notify"" VALUE=""Notify"">" & vbCrLf &
                 "<INPUT TYPE=""submit"" NAME=""Notify"" VALUE=""Do Not Notify"">" & vbCrLf & "</FORM>")
            Exit Sub
        End If
        AddSent(account, {New Dictionary(Of String, String) From {
            {"CALL", qso("VisitorCallsign")}, {"QSO_DATE", qso("QSOYear") & CInt(Val(qso("QSOMonth"))).ToString("00") & CInt(Val(qso("QSODay"))).ToString("00")}, {"TIME_ON", qso("QSOTime").Replace(":", "")},
            {"BAND", qso("Band")}, {"MODE", qso("Mode")}, {"RST_SENT", qso("RSTSent")}, {"QSLMSG", qso("Comment")}}})
        Html(ctx, "Log Entry - eQSL.cc", "<P>QSO with " & qso("VisitorCallsign") & " entered.</P>")
    End Sub
End Class

Module Program
    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8787)
        Dim data As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Dim server As New Server(port, data, If(args.Length > 2, CInt(args(2)), 0))
        server.Start()
        Console.WriteLine("eQSL stand-in server on http://127.0.0.1:" & port & "/ , data " & data)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

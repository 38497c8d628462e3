Imports Microsoft.Office
Imports System.Data.OleDb
Imports System.Web
Imports System.Xml
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Builds a complete message as text in one pass. Callers fill the public fields, add recipients
''' and attachments, and then call ToString. Attachments are encoded into MIME parts as soon as they
''' are added, so ToString only has to wrap them. ToString does not clear any state, so repeated
''' calls return the same text until more data is added.
''' </summary>
Public Class clsTMailMe
    ''' <summary>
    ''' Used as the label in encoded-word headers and in the body charset parameters. An empty value
    ''' switches every header and body to the unencoded or iso-8859-1 branches in ToString. The
    ''' encoded bytes themselves always come from the system default encoding in Base64Me.
    ''' </summary>
    Public Charset As String = "GB2312"
    Public From As String
    Public FromName As String
    Public ReplyTo As String

    Public Subject As String = ""
    Public isHtml As Boolean = False
    Public Body As String = ""
    ''' <summary>
    ''' Sent as the plain-text alternative only when isHtml is True. Body then becomes the text/html
    ''' part.
    ''' </summary>
    Public TextBody As String = "This is a HTML mail."

    ''' <summary>
    ''' Applies separately to each list that goes through addRs. Entries added straight to the
    ''' public ArrayLists skip this limit and the address check.
    ''' </summary>
    Public RecipientMaxNum As Integer = 15 '最大收件人数
    Public Recipient As New ArrayList
    Public RecipientCC As New ArrayList
    Public RecipientBCC As New ArrayList
    Protected mPriority As String = "Normal"
    ''' <summary>
    ''' Outer boundary, which separates the message body from each attachment part. It must differ
    ''' from boundary1 and must not occur in any encoded content.
    ''' </summary>
    Protected boundary As String = "=====000_eWebMail0099887766554433_====="
    ''' <summary>
    ''' Inner boundary, used only for the multipart/alternative block that ToString writes when
    ''' isHtml is True.
    ''' </summary>
    Protected boundary1 As String = "=====001_eWebMail0099887766554433_====="
    ''' <summary>
    ''' Holds only the attachment names. ToString uses its Count to decide whether to emit the
    ''' multipart/related wrapper.
    ''' </summary>
    Protected Attachments As New ArrayList '附件
    ''' <summary>
    ''' Finished attachment MIME parts in the order they were added. Each part starts with its own
    ''' boundary line, and ToString appends the closing boundary after them.
    ''' </summary>
    Protected AttachmentsSB As New Text.StringBuilder '附件存储,Bas64后
    Protected RecipientName As String = "" 'sendto参数显示收件人，用此调整
    ''' <summary>
    ''' Maps a lower-case extension, dot included, to a content type. It is filled once by the
    ''' shared constructor before any member of the class is first used.
    ''' </summary>
    Private Shared fileHT As New Hashtable


    Public Shared Function GetMime(ByVal strFileName As String) As String
        If Not fileHT(strFileName) Is Nothing Then
            Return CType(fileHT(strFileName), String)
        End If
        Return "*/*"
    End Function
    ''' <summary>
    ''' Hashtable.Add throws on a repeated key, so each extension may appear only once in this list.
    ''' A duplicate would make the type fail to initialise.
    ''' </summary>
    Shared Sub New()
        fileHT.Add(".323", "text/h323")
        fileHT.Add(".3g2", "video/3gpp2")
        fileHT.Add(".3gp", "video/3gpp")
        fileHT.Add(".act", "text/xml")
        fileHT.Add(".actproj", "text/plain")
        fileHT.Add(".ai", "application/postscript")
        fileHT.Add(".aif", "audio/aiff")
        fileHT.Add(".aifc", "audio/aiff")
        fileHT.Add(".aiff", "audio/aiff")
        fileHT.Add(".asa", "text/asa")
        fileHT.Add(".asf", "video/x-ms-asf")
        fileHT.Add(".asm", "text/plain")
        fileHT.Add(".asp", "text/asp")
        fileHT.Add(".asx", "video/x-ms-asf")
        fileHT.Add(".au", "audio/basic")
        fileHT.Add(".avi", "video/avi")
        fileHT.Add(".bmp", "image/bmp")
        fileHT.Add(".c", "text/plain")
        fileHT.Add(".cat", "application/vnd.ms-pki.seccat")
        fileHT.Add(".cc", "text/plain")
        fileHT.Add(".cdf", "application/x-netcdf")
        fileHT.Add(".cer", "application/x-x509-ca-cert")
        fileHT.Add(".class", "java/*")
        fileHT.Add(".cod", "text/plain")
        fileHT.Add(".cpp", "text/plain")
        fileHT.Add(".crl", "application/pkix-crl")
        fileHT.Add(".crt", "application/x-x509-ca-cert")
        fileHT.Add(".cs", "text/plain")
        fileHT.Add(".css", "text/css")
        fileHT.Add(".cxx", "text/plain")
        fileHT.Add(".dbs", "text/plain")
        fileHT.Add(".def", "text/plain")
        fileHT.Add(".der", "application/x-x509-ca-cert")
        fileHT.Add(".dib", "image/bmp")
        fileHT.Add(".dll", "application/x-msdownload")
        fileHT.Add(".doc", "application/msword")
        fileHT.Add(".dot", "application/msword")
        fileHT.Add(".dps", "interface/vnd.divx-skin")
        fileHT.Add(".dsp", "text/plain")
        fileHT.Add(".dsw", "text/plain")
        fileHT.Add(".dxu", "video/vnd.divx-playlist")
        fileHT.Add(".edn", "application/vnd.adobe.edn")
        fileHT.Add(".eml", "message/rfc822")
        fileHT.Add(".eps", "application/postscript")
        fileHT.Add(".etd", "application/x-ebx")
        fileHT.Add(".etp", "text/plain")
        fileHT.Add(".exe", "application/x-msdownload")
        fileHT.Add(".ext", "text/plain")
        fileHT.Add(".fdf", "application/vnd.fdf")
        fileHT.Add(".fif", "application/fractals")
        fileHT.Add(".fky", "text/plain")
        fileHT.Add(".gif", "image/gif")
        fileHT.Add(".h", "text/plain")
        fileHT.Add(".hpp", "text/plain")
        fileHT.Add(".hqx", "application/mac-binhex40")
        fileHT.Add(".hta", "application/hta")
        fileHT.Add(".htc", "text/x-component")
        fileHT.Add(".htm", "text/html")
        fileHT.Add(".html", "text/html")
        fileHT.Add(".htt", "text/webviewhtml")
        fileHT.Add(".htx", "text/html")
        fileHT.Add(".hxx", "text/plain")
        fileHT.Add(".i", "text/plain")
        fileHT.Add(".ico", "image/x-icon")
        fileHT.Add(".idl", "text/plain")
        fileHT.Add(".iii", "application/x-iphone")
        fileHT.Add(".inc", "text/plain")
        fileHT.Add(".inl", "text/plain")
        fileHT.Add(".ins", "application/x-internet-signup")
        fileHT.Add(".isp", "application/x-internet-signup")
        fileHT.Add(".java", "java/*")
        fileHT.Add(".jfif", "image/jpeg")
        fileHT.Add(".jpe", "image/jpeg")
        fileHT.Add(".jpeg", "image/jpeg")
        fileHT.Add(".jpg", "image/jpeg")
        fileHT.Add(".js", "application/x-javascript")
        fileHT.Add(".kci", "text/plain")
        fileHT.Add(".latex", "application/x-latex")
        fileHT.Add(".lgn", "text/plain")
        fileHT.Add(".ls", "application/x-javascript")
        fileHT.Add(".lst", "text/plain")
        fileHT.Add(".m1v", "video/mpeg")
        fileHT.Add(".m3u", "audio/x-mpegurl")
        fileHT.Add(".mak", "text/plain")
        fileHT.Add(".man", "application/x-troff-man")
        fileHT.Add(".map", "text/plain")
        fileHT.Add(".mdb", "application/msaccess")
        fileHT.Add(".mfp", "application/x-shockwave-flash")
        fileHT.Add(".mht", "message/rfc822")
        fileHT.Add(".mhtml", "message/rfc822")
        fileHT.Add(".mid", "audio/mid")
        fileHT.Add(".midi", "audio/mid")
        fileHT.Add(".mk", "text/plain")
        fileHT.Add(".mocha", "application/x-javascript")
        fileHT.Add(".movie", "video/x-sgi-movie")
        fileHT.Add(".mp2", "video/mpeg")
        fileHT.Add(".mp2v", "video/mpeg")
        fileHT.Add(".mp3", "audio/mpeg")
        fileHT.Add(".mpa", "video/mpeg")
        fileHT.Add(".mpe", "video/mpeg")
        fileHT.Add(".mpeg", "video/mpeg")
        fileHT.Add(".mpg", "video/mpeg")
        fileHT.Add(".mpv2", "video/mpeg")
        fileHT.Add(".nmw", "application/nmwb")
        fileHT.Add(".nws", "message/rfc822")
        fileHT.Add(".odh", "text/plain")
        fileHT.Add(".odl", "text/plain")
        fileHT.Add(".p10", "application/pkcs10")
        fileHT.Add(".p12", "application/x-pkcs12")
        fileHT.Add(".p7b", "application/x-pkcs7-certificates")
        fileHT.Add(".p7c", "application/pkcs7-mime")
        fileHT.Add(".p7m", "application/pkcs7-mime")
        fileHT.Add(".p7r", "application/x-pkcs7-certreqresp")
        fileHT.Add(".p7s", "application/pkcs7-signature")
        fileHT.Add(".pdf", "application/pdf")
        fileHT.Add(".pdx", "application/vnd.adobe.pdx")
        fileHT.Add(".pfx", "application/x-pkcs12")
        fileHT.Add(".pko", "application/vnd.ms-pki.pko")
        fileHT.Add(".pl", "application/x-perl")
        fileHT.Add(".plg", "text/html")
        fileHT.Add(".png", "image/png")
        fileHT.Add(".prc", "text/plain")
        fileHT.Add(".prf", "application/pics-rules")
        fileHT.Add(".ps", "application/postscript")
        fileHT.Add(".py", "text/plain")
        fileHT.Add(".pys", "text/plain")
        fileHT.Add(".pyw", "text/plain")
        fileHT.Add(".ra", "audio/vnd.rn-realaudio")
        fileHT.Add(".ram", "audio/x-pn-realaudio")
        fileHT.Add(".rat", "application/rat-file")
        fileHT.Add(".rc", "text/plain")
        fileHT.Add(".rc2", "text/plain")
        fileHT.Add(".rct", "text/plain")
        fileHT.Add(".rgs", "text/plain")
        fileHT.Add(".rjs", "application/vnd.rn-realsystem-rjs")
        fileHT.Add(".rjt", "application/vnd.rn-realsystem-rjt")
        fileHT.Add(".rm", "application/vnd.rn-realmedia")
        fileHT.Add(".rmf", "application/vnd.adobe.rmf")
        fileHT.Add(".rmi", "audio/mid")
        fileHT.Add(".rmj", "application/vnd.rn-realsystem-rmj")
        fileHT.Add(".rmm", "audio/x-pn-realaudio")
        fileHT.Add(".rmp", "application/vnd.rn-rn_music_package")
        fileHT.Add(".rms", "application/vnd.rn-realmedia-secure")
        fileHT.Add(".rmvb", "application/vnd.rn-realmedia-vbr")
        fileHT.Add(".rmx", "application/vnd.rn-realsystem-rmx")
        fileHT.Add(".rnx", "application/vnd.rn-realplayer")
        fileHT.Add(".rp", "image/vnd.rn-realpix")
        fileHT.Add(".rpm", "audio/x-pn-realaudio-plugin")
        fileHT.Add(".rsml", "application/vnd.rn-rsml")
        fileHT.Add(".rt", "text/vnd.rn-realtext")
        fileHT.Add(".rtf", "application/msword")
        fileHT.Add(".rul", "text/plain")
        fileHT.Add(".rv", "video/vnd.rn-realvideo")
        fileHT.Add(".s", "text/plain")
        fileHT.Add(".sct", "text/scriptlet")
        fileHT.Add(".sit", "application/x-stuffit")
        fileHT.Add(".sln", "application/octet-stream")
        fileHT.Add(".smi", "application/smil")
        fileHT.Add(".smil", "application/smil")
        fileHT.Add(".snd", "audio/basic")
        fileHT.Add(".sol", "text/plain")
        fileHT.Add(".sor", "text/plain")
        fileHT.Add(".spc", "application/x-pkcs7-certificates")
        fileHT.Add(".spl", "application/futuresplash")
        fileHT.Add(".sql", "text/plain")
        fileHT.Add(".srf", "text/plain")
        fileHT.Add(".sst", "application/vnd.ms-pki.certstore")
        fileHT.Add(".stl", "application/vnd.ms-pki.stl")
        fileHT.Add(".stm", "text/html")
        fileHT.Add(".swf", "application/x-shockwave-flash")
        fileHT.Add(".tab", "text/plain")
        fileHT.Add(".tdl", "text/xml")
        fileHT.Add(".tif", "image/tiff")
        fileHT.Add(".tiff", "image/tiff")
        fileHT.Add(".tlh", "text/plain")
        fileHT.Add(".tli", "text/plain")
        fileHT.Add(".torrent", "application/x-bittorrent")
        fileHT.Add(".trg", "text/plain")
        fileHT.Add(".txt", "text/plain")
        fileHT.Add(".udf", "text/plain")
        fileHT.Add(".udt", "text/plain")
        fileHT.Add(".uls", "text/iuls")
        fileHT.Add(".user", "text/plain")
        fileHT.Add(".usr", "text/plain")
        fileHT.Add(".vb", "text/plain")
        fileHT.Add(".vcf", "text/x-vcard")
        fileHT.Add(".vcproj", "text/plain")
        fileHT.Add(".viw", "text/plain")
        fileHT.Add(".vspscc", "text/plain")
        fileHT.Add(".vsscc", "text/plain")
        fileHT.Add(".vssscc", "text/plain")
        fileHT.Add(".wav", "audio/x-wav")
        fileHT.Add(".wax", "audio/x-ms-wax")
        fileHT.Add(".wiz", "application/msword")
        fileHT.Add(".wm", "video/x-ms-wm")
        fileHT.Add(".wma", "audio/x-ms-wma")
        fileHT.Add(".wmd", "application/x-ms-wmd")
        fileHT.Add(".wmv", "video/x-ms-wmv")
        fileHT.Add(".wmx", "video/x-ms-wmx")
        fileHT.Add(".wmz", "application/x-ms-wmz")
        fileHT.Add(".wpl", "application/vnd.ms-wpl")
        fileHT.Add(".wsc", "text/scriptlet")
        fileHT.Add(".wvx", "video/x-ms-wvx")
        fileHT.Add(".xbm", "image/x-xbitmap")
        fileHT.Add(".xdp", "application/vnd.adobe.xdp+xml")
        fileHT.Add(".xfd", "application/vnd.adobe.xfd+xml")
        fileHT.Add(".xfdf", "application/vnd.adobe.xfdf")
        fileHT.Add(".xls", "application/vnd.ms-excel")
        fileHT.Add(".xml", "text/xml")
        fileHT.Add(".xsl", "text/xml")
        fileHT.Add(".ymg", "application/ymsgr")
        fileHT.Add(".yps", "application/ymsgr")
        fileHT.Add(".z", "application/x-compress")
    End Sub

    ''' <summary>
    ''' Returns the explicitly set name first. Otherwise it returns the first address in Recipient,
    ''' or "" when both are empty.
    ''' </summary>
    Public Property RcpName() As String
        Get
            If RecipientName <> "" Then
                Return RecipientName
            ElseIf Recipient.Count > 0 Then
                Return CStr(Recipient.Item(0))
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            RecipientName = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds one address to the To list through addRs. It returns False only when the list was
    ''' already full, and in that case the list has been emptied.
    ''' </summary>
    Public Function AddRecipient(ByVal str As String) As Boolean
        Return addRs(str, Recipient)
    End Function

    ''' <summary>
    ''' Adds several addresses in array order and stops at the first one that hits the limit.
    ''' </summary>
    Public Function AddRecipient(ByVal str As String()) As Boolean
        Return addRs(str, Recipient)
    End Function


    ''' <summary>
    ''' Blind-copy counterpart of AddRecipient, with the same limit and the same clearing rule.
    ''' </summary>
    Public Function AddRecipientBCC(ByVal str As String) As Boolean
        Return addRs(str, RecipientBCC)
    End Function

    ''' <summary>
    ''' The input is trimmed first. Empty input or input without "@" is skipped silently and still
    ''' returns True. Otherwise the address is appended while the list holds fewer than
    ''' RecipientMaxNum entries. For example, with the limit of 15, the 16th valid address clears
    ''' all 15 and returns False.
    ''' </summary>
    Protected Function addRs(ByVal str As String, ByRef ra As ArrayList) As Boolean
        str = str.Trim
        If str = "" Or str.IndexOf("@") = -1 Then
            Return True
        ElseIf ra.Count < RecipientMaxNum Then
            ra.Add(str)
            Return True
        Else
            ra.Clear()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Addresses already added before a failing one are lost, because the failing call clears the
    ''' list. A Nothing array or element raises an exception here.
    ''' </summary>
    Protected Function addRs(ByVal str As String(), ByRef ra As ArrayList) As Boolean
        For i As Integer = 0 To str.Length - 1
            If Not addRs(str(i), ra) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the Content-ID of the new part, which an HTML body can reference as "cid:" plus that
    ''' value. It returns "error no file!" when the path does not exist or cannot be opened.
    ''' </summary>
    Public Function AddAttachment(ByVal path As String, Optional ByVal strCID As String = "") As String
        If System.IO.File.Exists(path) Then
            Dim AttachmentStream As IO.FileStream
            Try
                'The AttachmentStream can be any ReadableStream. 
                AttachmentStream = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            Catch ex As Exception
                Return "error no file!"
            End Try
            ' Passes the full path as the name. The part uses it both for the extension lookup
            ' and, after the last backslash, for the displayed file name.
            Dim str As String = CStr(AddAttachment(AttachmentStream, path, strCID))
            ' Closed here because the stream is opened here. The other overload only reads from
            ' it.
            AttachmentStream.Close()
            Return str
        End If
        Return "error no file!"
    End Function

    ''' <summary>
    ''' Reads the whole stream into memory, Base64-encodes it and appends one finished MIME part to
    ''' AttachmentsSB. An empty stream adds nothing and returns "error no data!". The length is
    ''' converted to Integer, so the data must fit in a single array.
    ''' </summary>
    Public Function AddAttachment(ByRef AttachmentStream As System.IO.Stream, ByVal AttachmentName As String, ByVal strCID As String) As Object
        If AttachmentStream.Length > 0 Then
            Attachments.Add(AttachmentName)
            Dim Length As Long = AttachmentStream.Length
            ' The array is sized to the stream length, and the single Read call below fills it
            ' from the current position.
            Dim data(CInt(Length) - 1) As Byte
            Dim i As Integer = AttachmentName.LastIndexOf(".")
            Dim strCT As String = ""
            If i <> -1 Then
                strCT = GetMime(AttachmentName.Substring(i))
            Else
                strCT = "*/*"
            End If

            AttachmentStream.Read(data, 0, CInt(Length))
            AttachmentsSB.Append("--" & boundary & vbCrLf)
            ' The name shown is the part after the last backslash, so "C:\docs\report.pdf" becomes
            ' "report.pdf". When there is no backslash, LastIndexOf returns -1 and the whole name
            ' is kept.
            AttachmentsSB.Append("Content-Type: " & strCT & ";  name=""" & AttachmentNameStr(AttachmentName.Substring(AttachmentName.LastIndexOf("\") + 1)) & """" & vbCrLf)
            AttachmentsSB.Append("Content-Transfer-Encoding: base64" & vbCrLf)

            ' A caller-supplied ID is used as given. Otherwise six random capital letters are
            ' generated, which can repeat across attachments.
            If strCID = "" Then
                strCID = getrndstr()
            End If
            AttachmentsSB.Append("Content-ID: <" & strCID & ">" & vbCrLf)
            AttachmentsSB.Append("Content-Disposition: attachment;  filename=""" & AttachmentNameStr(AttachmentName.Substring(AttachmentName.LastIndexOf("\") + 1)) & """" & vbCrLf & vbCrLf)
            ' Base64 output is split into lines of 76 characters, and a blank line ends the part.
            AttachmentsSB.Append(Base64Me.strLine(Convert.ToBase64String(data)) & vbCrLf & vbCrLf)
            Return strCID
        End If
        Return "error no data!"
    End Function

    ''' <summary>
    ''' Builds six characters in the range A to Z. Rnd gives a value in [0,1), so 26 times it plus
    ''' 65, truncated by Int, lies between 65 and 90. For example, Rnd of 0.5 gives 78, which is
    ''' "N".
    ''' </summary>
    Private Function getrndstr() As String
        Dim r As String = ""
        Do While r.Length < 6
            Randomize()
            r = r & Chr(CInt(Int((90 - 65 + 1) * Rnd() + 65)))
        Loop

        Return r
    End Function

    ''' <summary>
    ''' Leaves pure single-byte names unchanged. For example, "a.txt" is 5 bytes for 5 characters.
    ''' Any character that needs more than one byte in the default encoding makes the count exceed
    ''' the length, and the name is then written as a B-encoded word labelled with Charset.
    ''' </summary>
    Protected Function AttachmentNameStr(ByVal fn As String) As String
        If System.Text.Encoding.Default.GetByteCount(fn) > fn.Length Then
            Return "=?" & Charset.ToUpper & "?B?" & Base64Me.Encode(fn) & "?="
        Else
            Return fn
        End If
    End Function

    ''' <summary>
    ''' Accepts only the exact strings "1"/"high", "3"/"normal" and "5"/"low". Anything else,
    ''' including "High", returns Nothing.
    ''' </summary>
    Public Function GetPriority(ByVal strPriority As String) As String
        Select Case strPriority
            Case "1", "high"
                Return "High"
            Case "3", "normal"
                Return "Normal"
            Case "5", "low"
                Return "Low"
            Case Else
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the normalised word, not the number. The three header lines in ToString write this
    ''' word as it is.
    ''' </summary>
    Public Property Priority() As String
        Get
            Return mPriority
        End Get
        Set(ByVal Value As String)
            ' Values that match no case are ignored, so the previous priority (initially "Normal")
            ' is kept.
            Select Case Value
                Case "1", "high"
                    mPriority = "High"
                Case "3", "normal"
                    mPriority = "Normal"
                Case "5", "low"
                    mPriority = "Low"
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so the message text is produced only when this method is
    ''' called through a clsTMailMe reference. A call through an Object reference gets the default
    ''' type name instead.
    ''' </summary>
    Public Shadows Function ToString() As String
        Dim r As String
        Dim temp As String
        ' With a Charset set, the display name is always sent as an encoded word, even when it is
        ' plain ASCII.
        If Charset = "" Then
            r = "From:""" & FromName & """ <" & From & ">" & vbCrLf
        Else
            r = "From:""=?" & Charset.ToUpper & "?B?" & Base64Me.Encode(FromName) & "?="" <" & From & ">" & vbCrLf
        End If
        If ReplyTo <> "" Then
            r = r & "Reply-To: " & ReplyTo & vbCrLf
        End If
        If Recipient.Count > 0 Then
            r = r & "TO:"
            For Each temp In Recipient
                r = r & temp & "<" & temp & ">," & vbCrLf & " "
            Next
            r = r.Substring(0, r.Length - 4) & vbCrLf
        End If

        If RecipientCC.Count > 0 Then
            r = r & "CC:"
            For Each temp In RecipientCC
                r = r & temp & "<" & temp & ">," & vbCrLf & " "
            Next
            r = r.Substring(0, r.Length - 4) & vbCrLf
        End If

        If RecipientBCC.Count > 0 Then
            r = r & "BCC:"
            For Each temp In RecipientBCC
                r = r & temp & "<" & temp & ">," & vbCrLf & " "
            Next
            r = r.Substring(0, r.Length - 4) & vbCrLf
        End If

        If Charset = "" Then
            r = r & "Subject:" & Subject & vbCrLf
        Else
            r = r & "Subject:=?" & Charset.ToUpper & "?B?" & Base64Me.Encode(Subject) & "?=" & vbCrLf
        End If
        ' The same word goes to three headers because different mail readers read different
        ' priority headers.
        r = r & "X-Priority:" & Priority & vbCrLf
        r = r & "X-MSMail-Priority:" & Priority & vbCrLf
        r = r & "Importance:" & Priority & vbCrLf
        r = r & "X-Mailer: eWebMail" & vbCrLf
        r = r & "MIME-Version: 1.0" & vbCrLf

        ' With attachments, everything that follows up to the closing boundary is the first part
        ' of a multipart/related wrapper. The body headers written next become that part's
        ' headers.
        If Attachments.Count > 0 Then
            r = r & "Content-Type: multipart/related;" & vbCrLf & " boundary=""" & boundary & """;" & vbCrLf & " type=""multipart/alternative""" & vbCrLf & vbCrLf
            r = r & "This is a multi-part message in MIME format." & vbCrLf & vbCrLf
            r = r & "--" & boundary & vbCrLf
        End If

        If isHtml Then
            r = r & "Content-Type: multipart/alternative;" & vbCrLf & " boundary=""" & boundary1 & """" & vbCrLf & vbCrLf & vbCrLf
            r = r & "This is a multi-part message in MIME format." & vbCrLf & vbCrLf
            r = r & "--" & boundary1 & vbCrLf
            r = r & "Content-Type: text/plain;" & vbCrLf

            If Charset = "" Then
                r = r & " charset=""iso-8859-1""" & vbCrLf
            Else
                r = r & " charset=""" & Charset.ToLower & """" & vbCrLf
            End If
            r = r & "Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf
            r = r & Base64Me.strLine(Base64Me.Encode(TextBody)) & vbCrLf & vbCrLf & "--" & boundary1 & vbCrLf & "Content-Type: text/html;" & vbCrLf
        Else
            r = r & "Content-Type: text/plain;" & vbCrLf
        End If

        ' This charset line completes whichever Content-Type line was written last: text/html in
        ' HTML mode or text/plain otherwise.
        If Charset = "" Then
            r = r & " charset=""iso-8859-1""" & vbCrLf
        Else
            r = r & " charset=""" & Charset.ToLower & """" & vbCrLf
        End If
        r = r & "Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf
        ' Body is Base64 of the default-encoding bytes, split into 76-character lines.
        r = r & Base64Me.strLine(Base64Me.Encode(Body)) & vbCrLf

        If isHtml Then
            ' Closes the inner alternative block. This must come before the attachment parts so
            ' they stay inside the outer related block.
            r = r & vbCrLf & "--" & boundary1 & "--" & vbCrLf
        End If

        If Attachments.Count > 0 Then
            ' Every stored attachment part already begins with the outer boundary line, so only
            ' the closing boundary is needed after them.
            r = r & vbCrLf & AttachmentsSB.ToString
            r = r & "--" & boundary & "--" & vbCrLf & vbCrLf
        End If

        Return r
    End Function

End Class

''' <summary>
''' Base64 helpers for headers and bodies. They convert text with the system default encoding, so
''' Decode only restores text encoded on a machine with the same default code page.
''' </summary>
Public Class Base64Me
    Public Shared Function Encode(ByVal str As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(str))
    End Function

    Public Shared Function Decode(ByVal str As String) As String
        Return System.Text.Encoding.Default.GetString(Convert.FromBase64String(str))
    End Function

    ''' <summary>
    ''' Splits the text into lines of at most 76 characters, separated by CRLF, with no CRLF after
    ''' the last line. For example, a length of 200 gives t = 124, so lines of 76 and 76 are cut and
    ''' the remaining 48 characters follow. A length of 76 gives t = 0, so the loop is skipped and
    ''' one line is returned. An empty string returns "".
    ''' </summary>
    Public Shared Function strLine(ByVal str As String) As String
        Dim sb As New Text.StringBuilder
        Dim t As Integer = str.Length - 76
        Dim i As Integer = 0

        ' Uses a strict less-than comparison, so a remainder of exactly 76 characters is appended
        ' by the last line as a whole line rather than as an extra empty line. For example, a
        ' length of 152 gives two lines.
        While i < t
            sb.Append(str.Substring(i, 76))
            sb.Append(vbCrLf)
            i += 76
        End While
        sb.Append(str.Substring(i, str.Length - i))
        Return sb.ToString
    End Function
End Class

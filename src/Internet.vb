' Provides blocking HTTP helpers for a WinForms program: fetching a page as text, downloading a
' file to disk, uploading a file as multipart form data, and posting XML or form values. Optional
' UI reporting goes through the module-level RichTextBox, ProgressBar and Label, which callers
' assign beforehand and which each routine checks for Nothing. The read loops call
' Application.DoEvents between chunks so the form keeps repainting while the transfer runs on the
' UI thread. DetectionProxy replaces WebRequest.DefaultWebProxy, which affects every later request
' made without an explicit proxy.
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Collections.Specialized
Imports System.Windows.Forms


Public Module Internet
    'Variables publique
    Public LoginProxy As String
    Public PasswordProxy As String
    ''' <summary>
    ''' Shared output controls; any of them may stay Nothing, in which case the matching progress or
    ''' size output is skipped.
    ''' </summary>
    Public RichTextBoxInternet As RichTextBox = Nothing
    Public ProgressBarInternet As ProgressBar = Nothing
    Public LblTailleFichierInternet As Label = Nothing

    ''' <summary>
    ''' Returns the response body as a string, or Nothing when any exception occurs; a reachable
    ''' page with an empty body returns an empty string instead.
    ''' </summary>
    Public Function OpenUrl(ByVal strURL As String) As String
        Dim ok As Boolean = False
        Dim Req As System.Net.HttpWebRequest = Nothing
        Dim Resp As System.Net.HttpWebResponse = Nothing
        Dim Flux As System.IO.Stream = Nothing
        Dim Buf(999) As Byte
        Dim Read As Integer = 0
        Dim page As String = ""
        Try


            'Création de la requete HTTP
            Req = System.Net.HttpWebRequest.Create(strURL)
            ' The timeout is in milliseconds, so a server that does not answer within 30 seconds
            ' ends in the WebException branch and the caller gets Nothing.
            Req.Timeout = 30000 '30 secondes d'attente
            Req.Headers.Set("Cache-Control", "no-cache")
            Resp = Req.GetResponse
            Flux = Req.GetResponse.GetResponseStream

            Do
                'Récupération du texte
                Read = Flux.Read(Buf, 0, 1000)
                Dim s As New StringBuilder
                'Par packet de 1000, conversion en asci
                For I As Integer = 0 To Read - 1
                    ' Each byte becomes one character through Chr, so multi-byte encodings such as
                    ' UTF-8 are not decoded into their real characters.
                    s.Append(Chr(Buf(I)))
                Next
                'Ajout du fichier à la variable
                page = page + s.ToString

                Application.DoEvents()
            Loop Until Read = 0

            ok = True

            'Fermeture du flux
            Flux.Close()
            Resp.Close()
        Catch ex As System.Net.WebException

            Return Nothing
        Catch ex As System.Exception 'Autre erreur

            Return Nothing

        Finally
            ' Streams and responses accept a second Close, so this also covers the normal path
            ' that already closed them.
            If Flux IsNot Nothing Then Flux.Close()
            If Resp IsNot Nothing Then Resp.Close()
        End Try

        Return page

    End Function

    'Fonction de téléchargement d'un fichier
    Public Function DownloadUrl(ByVal sURL As String, ByVal Filename As String) As Boolean
        ' Returns True only when the whole body has been written to Filename; every exception path
        ' returns False.
        Dim BarreProgression As ProgressBar = ProgressBarInternet
        Dim ok As Boolean = False
        ' Any existing file at the destination is removed before it is recreated empty.
        If Dir(Filename) <> "" Then
            Kill(Filename) 'Supprimer le fichier si il existe déjà
        End If
        'Préparation des fichiers
        Dim fstream As New FileStream(Filename, FileMode.Create)
        Dim Buf(999) As Byte
        Dim resp As System.Net.HttpWebResponse = Nothing
        Dim Flux As System.IO.Stream = Nothing
        Try
            'Progress Bar
            If BarreProgression IsNot Nothing Then
                BarreProgression.Visible = True
            End If
            If BarreProgression IsNot Nothing Then
                BarreProgression.Value = 0
            End If

            'Création de la requete HTTP
            Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(sURL)
            req.Headers.Set("Cache-Control", "no-cache")
            ' Credentials are sent up front because PreAuthenticate is set, rather than only after
            ' an authentication challenge.
            req.Credentials = New NetworkCredential("USERNAME_PLACEHOLDER", "PASSWORD_PLACEHOLDER")
            req.PreAuthenticate = True

            req.AllowAutoRedirect = True
            resp = req.GetResponse
            Flux = req.GetResponse.GetResponseStream

            'On passe la taille du fichier à la barre de progression
            If BarreProgression IsNot Nothing AndAlso resp.ContentLength >= 0 Then
                BarreProgression.Maximum = resp.ContentLength
            End If

            If RichTextBoxInternet IsNot Nothing Then
                ' The text box shows the unrounded quotient while the label below truncates with
                ' Int, e.g. 123456 bytes gives 123.456 here and 123 on the label.
                RichTextBoxInternet.AppendText(" (" & (resp.ContentLength / 1000) & "Ko)" & vbTab & vbTab)
            End If
            If LblTailleFichierInternet IsNot Nothing Then
                LblTailleFichierInternet.Text = "Taille du fichier : " & CStr(Int(resp.ContentLength / 1000)) & "Ko"
            End If
            Application.DoEvents()
            Dim Read As Integer
            'Si on doit faire le téléchargement par packet
            Do
                'Récupération du texte
                Read = Flux.Read(Buf, 0, 1000)
                fstream.Write(Buf, 0, Read)

                'On Avance la barre de progression
                If BarreProgression IsNot Nothing Then
                    ' Clamps the bar at its maximum: with Maximum 2500, Value 2000 and a 1000-byte
                    ' chunk, 3000 exceeds 2500, so Value is set to 2500 rather than raising an
                    ' out-of-range error.
                    If BarreProgression.Value + Read <= BarreProgression.Maximum Then
                        BarreProgression.Value += Read
                    Else
                        BarreProgression.Value = BarreProgression.Maximum
                    End If
                    Application.DoEvents()
                End If
            Loop Until Read = 0

            ok = True

            If BarreProgression IsNot Nothing Then
                BarreProgression.Visible = False
            End If


            'Fermeture du flux et de la requete
            Flux.Close()
            fstream.Close()
        Catch ex As System.Net.WebException
            ' The 407, 401 and 404 checks look for the status code in the message text, but each
            ' branch, like the fallback, returns False.
            If InStr(ex.Message, "407") Then
                Return False
            End If

            If InStr(ex.Message, "401") Then
                Return False
            End If

            If InStr(ex.Message, "404") Then
                Return False
            End If

            Return False
        Catch ex As System.Exception 'Autre erreur
            Return False
        Finally
            fstream.Close()
            If Flux IsNot Nothing Then Flux.Close()
            If resp IsNot Nothing Then resp.Close()
        End Try
        ' Runs only when no Return was taken inside Try, i.e. after the loop completed.
        If BarreProgression IsNot Nothing Then
            BarreProgression.Visible = False
        End If
        'Indiquer si le téléchargement a été fait
        Return ok


    End Function

    'Fonction d'envoi de fichier
    Public Function UploadFile(ByVal DestURL As String, ByVal FileName As String, Optional ByVal FieldName As String = "file") As String

        ' Sends the file as a single multipart/form-data part named FieldName and returns the
        ' server reply as text; on failure it shows a message box and returns the exception
        ' message in place of the page.
        Try
            Dim page As String = ""
            'Création du boundary
            Dim boundary As String = "---------------------------0123456789012"

            'Chargement du fichier en mémoire
            Dim fileContents As String = FileToString(FileName)

            'Création du header
            Dim postHeader As String = "--" & boundary & vbCrLf & "Content-Disposition: form-data; name="""
            ' Only the file name without its directory goes into the Content-Disposition header.
            postHeader = postHeader & FieldName & """; filename=""" & System.IO.Path.GetFileName(FileName)
            postHeader = postHeader & """" & vbCrLf & "Content-Type: application/upload" & vbCrLf & vbCrLf

            'Création du footer
            Dim PostFooter As String = vbCrLf & "--" & boundary & "--" & vbCrLf

            'Création du contenu
            Dim postContents As String = postHeader & fileContents & PostFooter
            If RichTextBoxInternet IsNot Nothing Then
                RichTextBoxInternet.AppendText("Taille du fichier à envoyer : " & CStr(Int(postContents.Length / 1000)) & " Ko" & vbCrLf)
            End If
            If LblTailleFichierInternet IsNot Nothing Then
                LblTailleFichierInternet.Text = "Taille du fichier à envoyer : " & CStr(Int(postContents.Length / 1000)) & " Ko"
            End If

            Application.DoEvents()
            If ProgressBarInternet IsNot Nothing Then
                ProgressBarInternet.Visible = False
            End If
            Application.DoEvents()

            Dim Buf(999) As Byte
            Dim Read As Integer
            'si c'est un objet HTTP
            'Création de la requete HTTP
            Dim WebR As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(DestURL), System.Net.HttpWebRequest)
            WebR.Method = "POST"
            WebR.ContentType = "multipart/form-data; boundary=" & boundary
            'Allez je l'envoie....
            Dim unicodeEnc As New UnicodeEncoding()
            ' The body is built as a string, encoded as UTF-16, then converted to the system
            ' default code page, which gives back the bytes FileToString decoded from that same
            ' code page.
            Dim bytes As Byte() = unicodeEnc.GetBytes(postContents)

            bytes = System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.Default, bytes)
            ' ContentLength must match the converted byte count, not the string length, since the
            ' two can differ after conversion.
            WebR.ContentLength = bytes.Length
            Dim postStream As System.IO.Stream = WebR.GetRequestStream()
            postStream.Write(bytes, 0, bytes.Length)
            postStream.Close()

            Dim WebResp As System.Net.HttpWebResponse = DirectCast(WebR.GetResponse, System.Net.HttpWebResponse)
            Dim Flux As System.IO.Stream = WebR.GetResponse.GetResponseStream

            Try
                Do
                    'Récupération du texte par 1000 caractère
                    Read = Flux.Read(Buf, 0, 1000)
                    'Par packet de 1000, conversion en asci
                    For I As Integer = 0 To Read - 1
                        ' Same byte-per-character conversion as OpenUrl, appended straight to the
                        ' result string.
                        page = page + Chr(Buf(I))
                    Next
                    'Ajout du fichier à la variable
                    Application.DoEvents()
                Loop Until Read = 0


            Finally
                Flux.Close()
                WebResp.Close()
            End Try
            Return page

        Catch ex As System.Net.WebException
            MsgBox(ex.Message)
            Return ex.Message
        Catch ex As System.Exception
            MsgBox(ex.Message)
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file in one Read call and decodes it with the system default encoding; a
    ''' zero-length file gives an empty buffer and an empty string.
    ''' </summary>
    Function FileToString(ByVal FileName As String) As String
        'Récupération du fichier en mémoire
        Dim fstream As System.IO.FileStream = Nothing

        Try
            ' When the file cannot be opened, the user sees the error and the application is asked
            ' to exit.
            fstream = New System.IO.FileStream(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Catch ex As Exception
            MsgBox(ex.Message)
            Application.Exit()
        End Try
        ' FileLen sizes the buffer, so a 10-byte file gives buffer(9), i.e. ten elements.
        Dim FileBytes As Integer = FileLen(FileName)
        Dim buffer(FileBytes - 1) As Byte

        fstream.Read(buffer, 0, buffer.Length)
        fstream.Close()
        'retourne la selection
        Return System.Text.Encoding.Default.GetString(buffer)
    End Function
    ''' <summary>
    ''' Installs the proxy returned by ClassProxy.Detection as the process-wide default; any
    ''' exception is swallowed and the previous default proxy stays in place.
    ''' </summary>
    Public Sub DetectionProxy(Optional ByRef FormPP As Form = Nothing, Optional ByVal TestProxy As Boolean = True)
        Try
            Dim pp As New Proxy.ClassProxy(FormPP)
            System.Net.WebRequest.DefaultWebProxy = pp.Detection(TestProxy)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Posts raw bytes as text/xml and hands back the live response, which the caller must read and
    ''' close; on error the message and stack trace go to the severity-2 log and Nothing is
    ''' returned.
    ''' </summary>
    Public Function PostDonnee(ByVal url As String, ByVal Buffer As Byte()) As WebResponse
        Try
            'La requête ne respecte pas le protocole
            System.Net.ServicePointManager.Expect100Continue = False
            ' When gblnLogPost is set, the body is decoded as UTF-8 only to write it to the
            ' report.
            If gblnLogPost Then AddEntreeRapport("Post : " & New System.Text.UTF8Encoding().GetString(Buffer), Nothing, False, False, False)
            Dim Postrequest As WebRequest = System.Net.WebRequest.Create(url)

            Postrequest.Method = "POST"
            Postrequest.ContentLength = Buffer.Length
            Postrequest.ContentType = "text/xml"
            Dim PostStream As IO.Stream = Postrequest.GetRequestStream()
            PostStream.Write(Buffer, 0, Buffer.Length)
            PostStream.Close()

            Return Postrequest.GetResponse()
        Catch ex As Exception
            AddErreurSev2ToLog(String.Format("Erreur PostDonnee : {0} {1}", ex.Message, ex.StackTrace))
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same request as the overload above, but on failure the message and stack trace are returned
    ''' through err instead of logged; err is left unchanged on success.
    ''' </summary>
    Public Function PostDonnee(ByVal url As String, ByVal Buffer As Byte(), ByRef err As String) As WebResponse
        Try
            'La requête ne respecte pas le protocole
            System.Net.ServicePointManager.Expect100Continue = False
            If gblnLogPost Then AddEntreeRapport("Post : " & New System.Text.UTF8Encoding().GetString(Buffer), Nothing, False, False, False)
            Dim Postrequest As WebRequest = System.Net.WebRequest.Create(url)

            Postrequest.Method = "POST"
            Postrequest.ContentLength = Buffer.Length
            Postrequest.ContentType = "text/xml"
            Dim PostStream As IO.Stream = Postrequest.GetRequestStream()
            PostStream.Write(Buffer, 0, Buffer.Length)
            PostStream.Close()

            Return Postrequest.GetResponse()
        Catch ex As Exception
            err = ex.Message & ex.StackTrace
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Sends one key/value pair as a form POST through WebClient and returns True whenever the
    ''' server answers, whatever the reply contains; an exception is reported and gives False.
    ''' </summary>
    Public Function PostDonnee(ByVal url As String, ByVal strCle As String, ByVal strValeur As String) As Boolean
        Try

            ' On postte les statistiques
            Using wclient As New WebClient
                Dim ValeursPostees As New NameValueCollection
                ValeursPostees.Add(strCle, strValeur)

                ' On récupère la page de retour
                Dim response As Byte()
                response = wclient.UploadValues(url, "POST", ValeursPostees)

                Dim respFinal As String = (New UTF8Encoding).GetString(response)

                ' Impossible de vérifier le retour
                Return True
            End Using

        Catch exp As Exception
            General.AddEntreeRapport("Erreur lors de l'envoi des statistiques : " & exp.Message & vbCrLf & exp.StackTrace.ToString, Nothing, False, False, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same form POST, but returns the reply decoded as UTF-8, or Nothing after reporting an
    ''' exception.
    ''' </summary>
    Public Function PostDonneeAvecRetour(ByVal url As String, ByVal strCle As String, ByVal strValeur As String) As String
        Try

            ' On postte les données
            Using wclient As New WebClient
                Dim ValeursPostees As New NameValueCollection
                ValeursPostees.Add(strCle, strValeur)

                ' On récupère la page de retour
                Dim response As Byte()
                response = wclient.UploadValues(url, "POST", ValeursPostees)

                Return (New UTF8Encoding).GetString(response)
            End Using

        Catch exp As Exception
            General.AddEntreeRapport("Erreur lors de l'envoi du post : " & exp.Message & vbCrLf & exp.StackTrace.ToString, Nothing, False, False, False)
        End Try
        Return Nothing
    End Function
End Module

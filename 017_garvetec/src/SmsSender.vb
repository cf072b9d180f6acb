Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

Public Class SmsSender

    Public Function SetUserInfo() As Boolean
        Dim resultat As DialogResult
        Dim frmUser As New frmUserInfo

        Dim sCompany As String = ""

        resultat = frmUser.ShowDialog

        If resultat = Windows.Forms.DialogResult.OK Then
            If sCompany = "" Then

            End If
        End If

        frmUser.Dispose()
        frmUser = Nothing
    End Function

    ''' <summary>
    ''' Builds one sms-teknik XML request with every non-empty number from mottagare and posts it in
    ''' a single HTTPS call. A Nothing mottagare fails at Split, before the Try, so that exception
    ''' reaches the caller.
    ''' </summary>
    Public Function SendMessage(ByVal message As String, ByVal sender As String, ByVal mottagare As String) As Boolean
        Dim strXML As String
        ' Split keeps empty entries, so "0701;0702;" gives three items and the last one is empty.
        Dim arMottagare() As String = mottagare.Split(";")


        Try

            'Add the XML start tag
            strXML = "<?xml version='1.0' ?>"
            'Add the sms-teknik begin tag
            strXML = strXML & "<sms-teknik>"

            'Add tags containing parameters
            strXML = strXML & "<copyright>Copyright (c) 2003-2006 SMS-Teknik AB</copyright>"
            strXML = strXML & "<flash>0</flash>"
            strXML = strXML & "<maxmultisms>0</maxmultisms>"
            ' Date and time come from the local clock, formatted with the current culture's short
            ' patterns.
            strXML = strXML & "<send_date>" & Now.ToShortDateString() & "</send_date>"
            strXML = strXML & "<send_time>" & Now.ToShortTimeString() & "</send_time>"
            strXML = strXML & "<udh></udh>"
            strXML = strXML & "<udmessage>" & System.Security.SecurityElement.Escape(message) & "</udmessage>"
            strXML = strXML & "<smssender>" & System.Security.SecurityElement.Escape(sender) & "</smssender>"
            strXML = strXML & "<deliverystatustype>0</deliverystatustype>"
            strXML = strXML & "<deliverystatusaddress></deliverystatusaddress>"
            strXML = strXML & "<usereplynumber>0</usereplynumber>"
            strXML = strXML & "<usereplyforwardurl></usereplyforwardurl>"
            strXML = strXML & "<usereplycustomid></usereplycustomid>"
            strXML = strXML & "<usee164>0</usee164>"

            'Add items tag and begin recipient tag
            strXML = strXML & "<items>"
            ' All numbers go inside this one recipient element.
            strXML = strXML & "<recipient>"

            'Add recipient telephone numbers
            For Each strnummer As String In arMottagare
                ' Skips the empty entries left by doubled or trailing semicolons; an entry of only
                ' spaces is still sent.
                If strnummer <> "" Then
                    strXML = strXML & "<orgaddress>" & strnummer & "</orgaddress>"
                End If
            Next

            'End tags
            strXML = strXML & "</recipient>"
            strXML = strXML & "</items>"
            strXML = strXML & "</sms-teknik>"

            'Create URL
            Dim url As String = "https://www.smsteknik.se/Member/SMSConnectDirect/SendSMSv3.asp?id="
            url = url & "YOUR_ACCOUNT_ID"
            url = url & "&user=YOUR_USER_NAME"
            url = url & "&pass=YOUR_PASSWORD"

            'Opens connection to the SMS server
            Dim objStreamReader As StreamReader
            Dim objStreamWriter As StreamWriter
            Dim objHttpWebRequest As HttpWebRequest
            Dim objHttpWebResponse As WebResponse
            Dim ResponseStream As Stream
            Dim EncodedData As Byte()
            ' ContentLength is the UTF-8 byte count. It matches what StreamWriter writes, since
            ' StreamWriter defaults to UTF-8 without a byte order mark; "å" counts as two bytes.
            Dim PostData As UTF8Encoding

            'Create new HttpWebRequest
            objHttpWebRequest = WebRequest.Create(url)

            'Set ContentType property of HttpWebRequest
            objHttpWebRequest.ContentType = "application/x-www-form-urlencoded"

            'Create UTF8 encoding
            PostData = New UTF8Encoding()

            'Encode the post data
            EncodedData = PostData.GetBytes(strXML)

            'Set the content length property of the WebRequest
            objHttpWebRequest.ContentLength = EncodedData.Length

            'Set the method property of the HttpWebRequest
            objHttpWebRequest.Method = "POST"

            'Get the Request stream
            ResponseStream = objHttpWebRequest.GetRequestStream

            'Create StreamWriter
            objStreamWriter = New StreamWriter(ResponseStream)

            'Write the data
            objStreamWriter.Write(strXML)

            'Close StreamWriter
            objStreamWriter.Close()
            ' The body must be fully written and the request stream closed before GetResponse.
            ResponseStream.Close()

            'Set and create HttpWebResponse
            objHttpWebResponse = objHttpWebRequest.GetResponse
            objStreamReader = New StreamReader(objHttpWebResponse.GetResponseStream)


            'Close stream
            objStreamReader.Close()
            ' Closing the response returns its connection to the pool for later requests.
            objHttpWebResponse.Close()

            'Abort and release HttpWebRequest object
            objHttpWebRequest = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

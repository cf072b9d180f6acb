' Builds an XML form payload and submits it to a SOAP document service. CreateKontrakt opens a
' client on the address from Tellatoadress, gets the payload from Bilplatsavtal_3, sends it only
' when it is non-empty, then releases the client in a Finally block. Bilplatsavtal_3 concatenates
' literal Template and Data elements and turns any exception into an empty string, which
' CreateKontrakt reads as nothing to send.
Imports System.ServiceModel

Public Class Class1

    Public Function CreateKontrakt(ByVal avt As cl_skapa.avtal, ByVal ho As cl_skapa.hyresobjekt, ByVal hg As cl_skapa.hyresgäst) As Boolean


        Dim dr As New TellatoService.DocumentRequest
        Dim dresp As New TellatoService.CreateDocumentResponse
        ' Tellatoadress is read twice here, and each read checks the environment and configuration
        ' again. The security mode comes from a case-sensitive "https" prefix test: such an
        ' address gets Transport (TLS), and anything else, including the loopback default, gets
        ' None.
        Dim dserv As New TellatoService.DocumentSoapClient(New BasicHttpBinding(If(Tellatoadress.StartsWith("https"), BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None)), New EndpointAddress(Tellatoadress))
        Dim sData As String = ""

        dr.systemid = "<system-id>"
        dr.username = "<username>"
        dr.password = "<password>"

        ' The payload is built before the Try block. Bilplatsavtal_3 catches its own exceptions,
        ' so a build failure arrives here as an empty string, not an exception.
        dr.data = Bilplatsavtal_3(avt, ho, hg)
        Try
        ' An empty payload skips the service call, but the client is still closed in Finally.
        If dr.data <> "" Then
            ' The generated proxy expects the request wrapped twice: the DocumentRequest goes into
            ' a body, and the body into the CreateDocumentRequest message.
            Dim reqBody As New TellatoService.CreateDocumentRequestBody(dr)
            Dim req As New TellatoService.CreateDocumentRequest(reqBody)

            ' This is a synchronous call. If it throws, Finally still releases the client and the
            ' exception then passes to the caller.
            dresp = dserv.CreateDocument(req)

        Else

        End If
        Finally
            ' A faulted WCF client cannot be closed without throwing, so it must be aborted. A
            ' healthy client is closed normally instead.
            If dserv.State = CommunicationState.Faulted Then
                dserv.Abort()
            Else
                dserv.Close()
            End If
        End Try

        ' Callers get True whenever no exception leaves the method, including when the payload was
        ' empty and nothing was sent.
        Return True

    End Function
    ''' <summary>
    ''' The document service's address: TELLATO_URL, else the tellato_url app setting, else this
    ''' machine.
    ''' </summary>
    Private ReadOnly Property Tellatoadress As String
        Get
            ' The two-argument If returns its first operand unless it is Nothing. An environment
            ' variable set to an empty string is therefore used as it is, not passed over. When
            ' neither source is set, the loopback default is used.
            Return If(Environment.GetEnvironmentVariable("TELLATO_URL"), If(System.Configuration.ConfigurationManager.AppSettings("tellato_url"), "http://127.0.0.1:8780/tellato"))
        End Get
    End Property
    ''' <summary>
    ''' Returns one XML document: a declaration followed by a Template element. Each Data child
    ''' carries Key, Type (TextBox, RadioButton or CheckBox), MaxLength, Value and Locked
    ''' attributes. The order of the concatenations is the order of the children.
    ''' </summary>
    Public Function Bilplatsavtal_3(ByVal avt As cl_skapa.avtal, ByVal ho As cl_skapa.hyresobjekt, ByVal hg As cl_skapa.hyresgäst) As String


        Dim strData As String = ""
        Try
            strData &= "<?xml version='1.0' encoding='iso-8859-1' standalone='yes'?>"

            ' TemplateID, TemplateName and DocumentName tell the service which template the Data
            ' values belong to.
            strData &= "<Template TemplateID='7' TemplateName='Nr3' DocumentName='Nr3_Save'>"
            ' Every TextBox here carries the literal value X. MaxLength differs per key, for
            ' example 15 here and 74 for the address line.
            strData &= "<Data Key='Nr' Type='TextBox' MaxLength='15' Value='X' Locked='0'/>"

            strData &= "<Data Key='Hyresvard1extra' Type='TextBox' MaxLength='74' Value='X' Locked='0'/>"

            strData &= "<Data Key='Hyresvard1' Type='TextBox' MaxLength='74' Value='X' Locked='0'/>"
            strData &= "<Data Key='N_Hyresgast1' Type='TextBox' MaxLength='53' Value='X' Locked='0'/>"
            strData &= "<Data Key='Tfn' Type='TextBox' MaxLength='19' Value='X' Locked='0'/>"

            strData &= "<Data Key='Adress' Type='TextBox' MaxLength='74' Value='X' Locked='0'/>"
            strData &= "<Data Key='Kommun' Type='TextBox' MaxLength='38' Value='X' Locked='0'/> "
            strData &= "<Data Key='Ort' Type='TextBox' MaxLength='35' Value='X' Locked='0'/>"
            strData &= "<Data Key='Gata' Type='TextBox' MaxLength='53' Value='X' Locked='0'/>"

            strData &= "<Data Key='Bilplatsnr' Type='TextBox' MaxLength='19' Value='X' Locked='0'/>"
            ' This radio group has five keys, with X_Medtak at 1 and the other four at 0, so
            ' exactly one option is selected.
            strData &= "<Data Key='X_Medtak' Type='RadioButton' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='X_Utantak' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='X_Medel' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='X_Utanel' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='X_Anv' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"

            strData &= "<Data Key='Personbilarstyck' Type='TextBox' MaxLength='4' Value='X' Locked='0'/>"
            strData &= "<Data Key='Regnr' Type='TextBox' MaxLength='24' Value='X' Locked='0'/>"

            strData &= "<Data Key='X_Annat' Type='RadioButton' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='Annatnot' Type='TextBox' MaxLength='59' Value='X' Locked='0'/>"

            strData &= "<Data Key='Avtalfrom' Type='TextBox' MaxLength='38' Value='X' Locked='0'/>"
            strData &= "<Data Key='Avtaltom ' Type='TextBox' MaxLength='33' Value='X' Locked='0'/>"
            strData &= "<Data Key='Antman' Type='TextBox' MaxLength='2' Value='X' Locked='0'/>"
            strData &= "<Data Key='Forlangtman' Type='TextBox' MaxLength='2' Value='X' Locked='0'/>"
            strData &= "<Data Key='Avgiftkr' Type='TextBox' MaxLength='14' Value='X' Locked='0'/>"
            ' All CheckBox entries are sent with Value 1, and every element in the template uses
            ' Locked 0.
            strData &= "<Data Key='X_Totalavgift' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='X_Avgiftexkl' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='X_Index' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"

            strData &= "<Data Key='Bilaga1' Type='TextBox' MaxLength='13' Value='X' Locked='0'/>"

            ' In this four-key radio group only X_Elingar is 1.
            strData &= "<Data Key='X_Elingar' Type='RadioButton' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='X_Utgar' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='X_Eldel' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='X_Eldeb' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"

            strData &= "<Data Key='X_Moms' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            ' X_Kvartal is 1 and X_Manad is 0, so the quarterly option is the selected one of this
            ' pair.
            strData &= "<Data Key='X_Kvartal' Type='RadioButton' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='X_Manad' Type='RadioButton' MaxLength='1' Value='0' Locked='0'/>"
            strData &= "<Data Key='insättning' Type='TextBox' MaxLength='23' Value='X' Locked='0'/>"
            strData &= "<Data Key='X_Pg' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='Pgnr' Type='TextBox' MaxLength='15' Value='X' Locked='0'/>"

            strData &= "<Data Key='X_Bg' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='Bgnr' Type='TextBox' MaxLength='15' Value='X' Locked='0'/>"
            strData &= "<Data Key='X_Annanbet' Type='CheckBox' MaxLength='1' Value='1' Locked='0'/>"
            strData &= "<Data Key='Annanbetnot' Type='TextBox' MaxLength='18' Value='X' Locked='0'/>"

            strData &= "<Data Key='Elundertiden' Type='TextBox' MaxLength='52' Value='X' Locked='0'/>"

            strData &= "<Data Key='Antalwatt' Type='TextBox' MaxLength='7' Value='X' Locked='0'/>"

            strData &= "<Data Key='Not' Type='TextBox' MaxLength='75' Value='X' Locked='0'/>"
            strData &= "<Data Key='Not1' Type='TextBox' MaxLength='75' Value='X' Locked='0'/>"
            strData &= "<Data Key='Not2' Type='TextBox' MaxLength='75' Value='X' Locked='0'/>"

            strData &= "<Data Key='Sarskildabest1' Type='TextBox' MaxLength='60' Value='X' Locked='0'/>"
            strData &= "<Data Key='Sarskildabest2' Type='TextBox' MaxLength='60' Value='X' Locked='0'/>"

            strData &= "<Data Key='Bilaga2' Type='TextBox' MaxLength='14' Value='X' Locked='0'/>"


            strData &= "<Data Key='Ortdatum_hyresvard' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Ortdatum_hyresgast' Type='TextBox' MaxLength='37' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresvard1_Und' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresgast1_Und' Type='TextBox' MaxLength='37' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresvard2_Und' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresgast2_Und' Type='TextBox' MaxLength='37' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresvard3_Und' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresgast3_Und' Type='TextBox' MaxLength='37' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresvard4_Und' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Hyresvard5_Und' Type='TextBox' MaxLength='36' Value='X' Locked='0'/>"
            strData &= "<Data Key='Pnrorgnr_hyresgast' Type='TextBox' MaxLength='37' Value='X' Locked='0'/>"
            ' The closing tag has to be the last append. Anything after it, or a missing close,
            ' leaves the payload as malformed XML.
            strData &= "</Template>"


        Catch ex As Exception
            ' Any exception discards the partly built text, so callers get either the whole
            ' document or an empty string.
            strData = ""
        End Try

        Return strData
    End Function
End Class

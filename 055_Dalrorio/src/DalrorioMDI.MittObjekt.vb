' Adds an Excel export menu action to the main MDI form and defines MittObjekt, a plain record
' grouping a Hyresobjekt, a contract ID, the avtal itself, an Avisering.avi and a total rest
' amount. The menu handler passes the form's connection, avtal collection and settings to a
' cl_export.Class1 object, then calls VisaFel.
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Rapporter
Imports System.Security
Imports System.Security.Cryptography
Imports cl_skapa
#End Region


''' <summary>
''' Huvudformulär för hantering av avtal.
''' </summary>
Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form


#Region "Class-variables"

#End Region


    Private Sub But_Verktyg1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A new export object is made on every click; its three inputs are all assigned before VisaFel
    ''' runs inside the With block.
    ''' </summary>
    Private Sub menu_exporttillexcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_exporttillexcel.Click

        Dim ny_export As New cl_export.Class1
        With ny_export
            .conn = connobj
            .avtcoll = Database_avtalcoll
            .progsettings = progsetting
            .VisaFel()
        End With
    End Sub

End Class

''' <summary>
''' Has no logic; each property reads and writes its field directly without checks, so Nothing is
''' accepted.
''' </summary>
Public Class MittObjekt
    Private HyresobjektID As Hyresobjekt 'hyresobjektID
    Private AvtalsID As Long 'avtalID
    Private myavtal As avtal
    Private myavi As Avisering.avi
    Private mytotalrest As Double

    ''' <summary>
    ''' Holds the Hyresobjekt object itself, not a numeric key.
    ''' </summary>
    Public Property HoID() As Hyresobjekt
        Get
            Return HyresobjektID
        End Get
        Set(ByVal value As Hyresobjekt)
            HyresobjektID = value
        End Set
    End Property
    Public Property AvtID() As Long
        Get
            Return AvtalsID
        End Get
        Set(ByVal value As Long)
            AvtalsID = value
        End Set
    End Property
    Public Property avtal() As avtal
        Get
            Return myavtal
        End Get
        Set(ByVal value As avtal)
            myavtal = value
        End Set
    End Property
    Public Property avi() As Avisering.avi
        Get
            Return myavi
        End Get
        Set(ByVal value As Avisering.avi)
            myavi = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here computes it from avtal or avi.
    ''' </summary>
    Public Property totalrest() As Double
        Get
            Return mytotalrest
        End Get
        Set(ByVal value As Double)
            mytotalrest = value
        End Set
    End Property

End Class

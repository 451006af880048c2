' Part of a partial form class for editing a trust. It keeps the ids of the trust, its two clients
' and its partner trust in public fields, and it declares the events the form can raise. The
' IsSaved property keeps the cancel button's caption in step with the save state. The constructor
' builds the designer controls first, then sets the alert list's column types, ignoring any error
' from that step.
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.windows.Forms
Imports System
Imports SydaRa.Forms
Imports Crownwood.Magic.Common
Imports Crownwood.Magic.Docking
Imports Crownwood.Magic.Menus
Imports Crownwood.Magic.Controls
Imports SydaRa.Forms.Controls
Imports TrustManager.Client
Imports TrustManager.Data
Imports MagicLibrary
Imports System.Drawing

Partial Public Class EditTrustForm
    Inherits BaseForm

    Private FrmEditPerson As EditClientForm

    Public TrustID As Integer
    Public ClientID1, ClientID2, PartnerTrustID As Integer
    ''' <summary>
    ''' Holds the partner trust id separately from PartnerTrustID, so the two values can differ
    ''' while the form is open.
    ''' </summary>
    Public OriginalPartnerTrustID As Integer

    Private OriginalClient2 As Integer
    Private HasBeenSaved As Boolean = False
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BaseGroupBox4 As BaseGroupBox
    Friend WithEvents ChkMemOfWishes As System.Windows.Forms.CheckBox
    Friend WithEvents BaseGroupBox5 As BaseGroupBox
    Friend WithEvents ChkClient2EPA As System.Windows.Forms.CheckBox
    Friend WithEvents ChkClient2Will As System.Windows.Forms.CheckBox
    Friend WithEvents BaseGroupBox6 As BaseGroupBox
    Friend WithEvents ChkClient1EPA As System.Windows.Forms.CheckBox
    Friend WithEvents ChkClient1Will As System.Windows.Forms.CheckBox
    Friend WithEvents DrpPartnerType As System.Windows.Forms.ComboBox
    Friend WithEvents PHPartnerDetails As System.Windows.Forms.Panel
    Friend WithEvents BtnSelectMirrorTrust As BaseLinkLabel
    Friend WithEvents PHSelectPartnerTrust As System.Windows.Forms.Panel
    Friend WithEvents BtnEditPartnerTrust As BaseLinkLabel
    ''' <summary>
    ''' Starts as True through the backing field, so the IsSaved setter is not run and BtnCancel's
    ''' caption is not changed at start-up.
    ''' </summary>
    Private _IsSaved As Boolean = True
#Region "Event Declarations"
    Public Delegate Sub TrustChangedEventHandler(ByVal TrustID As Integer)
    Public Delegate Sub PrintTransactionSummaryEventHandler(ByVal TrustID As Integer)
    Public Delegate Sub NotificationsChangedEventHandler(ByVal Days As ArrayList)
    ''' <summary>
    ''' Unlike the other handlers, this one carries a person id as well as the trust id.
    ''' </summary>
    Public Delegate Sub RequestEditTrustEventHandler(ByVal TrustID As Integer, ByVal PersonID As Integer)
    Public Event TrustChanged As TrustChangedEventHandler
#End Region

#Region "Expose Event"
    Public Event PrintTransactionSummary As PrintTransactionSummaryEventHandler
#End Region


    Public Event NotificationsChanged As NotificationsChangedEventHandler
    Public Event RequestEditTrust As RequestEditTrustEventHandler
#Region "Properties"
    ''' <summary>
    ''' Setting True shows "Close" and setting False shows "Cancel". The caption is changed before
    ''' the backing field is stored.
    ''' </summary>
    Public Property IsSaved() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                BtnCancel.Text = "Close"
            Else
                BtnCancel.Text = "Cancel"
            End If
            _IsSaved = Value
        End Set
        Get
            Return _IsSaved
        End Get
    End Property
#End Region

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            ' InitializeComponent must run first because it creates LVAlerts. If setting either
            ' column type throws, the catch lets construction finish with whatever column types
            ' the list already had.
            LVAlerts.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.TextColumn   'Why??
            LVAlerts.ColumnTypes(1) = SydaRa.Forms.Controls.ListView.ColumnType.DateTimeColumn   'Why??
        Catch ex As Exception
            'Hide it in the designer
        End Try
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only when disposing is True. The Nothing check covers
        ' forms whose designer created no container.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is told to dispose on both paths, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LblHeading As BaseLabel
    Friend WithEvents BaseLabel1 As BaseLabel
    Friend WithEvents BaseLabel2 As BaseLabel
    Friend WithEvents DTPWhenCreated As System.Windows.Forms.DateTimePicker
    Friend WithEvents BaseLabel3 As BaseLabel
    Friend WithEvents DrpCreatedBy As BaseComboBox
    Friend WithEvents BaseLabel5 As BaseLabel
    Friend WithEvents BaseLabel6 As BaseLabel
    Friend WithEvents BaseLabel7 As BaseLabel
    Friend WithEvents TxtTitle As BaseTextBox
    Friend WithEvents BtnSave As BaseButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnCancel As BaseButton
    Friend WithEvents LVAlerts As BaseListView
#End Region

End Class

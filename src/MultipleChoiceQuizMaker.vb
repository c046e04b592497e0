' Holds the state and controls of a Windows Forms quiz-authoring form that derives from the
' suite's base form, and connects the form to system network notifications. The constructor builds
' the designer controls first. It then stores delegates for the ping-completed,
' network-availability-changed and address-changed handlers in fields, and subscribes the last two
' to the shared NetworkChange events. Controls are declared WithEvents so that Handles clauses can
' bind to them.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Web
Imports System.Net.Mail
Imports System.Net.NetworkInformation

Imports System.Management
Imports Scripting
Imports System.Reflection
Imports EBookCreator.ImportFromAccessReports
Partial Public Class MultipleChoiceQuizMaker
    Inherits MC_Exam_Maker_Suite.BaseForm

#Region "Variables"
    Dim m_TargetAssembly As System.Reflection.Assembly

    Private NotYet As Boolean 'set to false if you want to always save settings on clos instead of just when instructed to save the current settings
    Private img As System.Drawing.Bitmap
    Private imgFormat As System.Drawing.Imaging.ImageFormat
    Private c(,) As String
    Private xx As Long
    Private yy As Long
    Private CurrentPicture As String

    Private Const FormTitle As String = "VelbeNor - Multiple Choice Quiz Maker"

    Private Const CONTROL_WIDTH As Integer = 300
    Private Const CHARS_PER_LINE As Integer = 30
    Private Const HEIGHT_PER_LINE As Integer = 19
    Private m_ControlCount As Integer

    ''' <summary>
    ''' These arrays stay Nothing until an array is assigned to them, so indexing either one before
    ''' that throws a NullReferenceException rather than returning an empty result.
    ''' </summary>
    Private m_Textfields() As System.Windows.Forms.RichTextBox
    Private m_CheckBoxes() As System.Windows.Forms.CheckBox
    Private m_CurrentQuestion As Integer
    Private m_LocationLabel As System.Drawing.Point
    Private m_LocationTextBox As System.Drawing.Point
    Private m_LocationCheckBox As System.Drawing.Point
    Private m_AnswerPanelHeight As Integer

    Private isStartup As Boolean

    Private oldSize As Single
    Private newSize As Single
    ''' <summary>
    ''' These delegate fields keep the exact handler instances that were subscribed, so
    ''' RemoveHandler can later be given the same delegate it was added with.
    ''' </summary>
    Private addressChangeHandler As System.Net.NetworkInformation.NetworkAddressChangedEventHandler
    Private netAvailHandler As System.Net.NetworkInformation.NetworkAvailabilityChangedEventHandler
#End Region

    ''' <summary>
    ''' InitializeComponent runs before any subscription, so a network event raised immediately
    ''' afterwards finds the form's controls already created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        pingHandler = AddressOf p_PingCompleted
        netAvailHandler = AddressOf NetworkChange_NetworkAvailabilityChanged
        addressChangeHandler = AddressOf NetworkChange_NetworkAddressChanged
        ' NetworkChange events are Shared, so this subscription keeps a reference to the form
        ' alive until RemoveHandler is called with the stored delegates. The framework raises
        ' these events on thread-pool threads, so a handler that touches controls must marshal the
        ' work to the UI thread, for example with Invoke.
        AddHandler NetworkChange.NetworkAvailabilityChanged, netAvailHandler
        AddHandler NetworkChange.NetworkAddressChanged, addressChangeHandler
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new control to one
    ''' of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents LblQuizNameDesc As System.Windows.Forms.Label
    Friend WithEvents LblQuestionNumberDesc As System.Windows.Forms.Label
    Friend WithEvents LblQuestionNumber As System.Windows.Forms.Label
    Friend WithEvents LblQuestionDesc As System.Windows.Forms.Label
    Friend WithEvents lblAllowWrittenAnswer As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents txtQuestion As System.Windows.Forms.RichTextBox
    Friend WithEvents txtQuizTitle As System.Windows.Forms.RichTextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btnIncreaseHeight As System.Windows.Forms.Button
    Friend WithEvents btnReduceHeight As System.Windows.Forms.Button
    Friend WithEvents lblImageHeight As System.Windows.Forms.Label
    Friend WithEvents lblImageWidth As System.Windows.Forms.Label
    Friend WithEvents BtnImageRemove As System.Windows.Forms.Button
    Friend WithEvents btnReduceWidth As System.Windows.Forms.Button
    Friend WithEvents btnIncreaseWidth As System.Windows.Forms.Button
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents PanelHide As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents AddMediatoQuestionButton As System.Windows.Forms.Button
    Friend WithEvents OpenMediaDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BtnMax As System.Windows.Forms.Button
    Friend WithEvents BtnMin As System.Windows.Forms.Button
    Friend WithEvents GoToQuestionButton As System.Windows.Forms.Button
    Friend WithEvents TipLabel As System.Windows.Forms.Label
    Friend WithEvents OriginalImageSize As System.Windows.Forms.CheckBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents hostReachableCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ImageBorder As System.Windows.Forms.CheckBox
#Disable Warning BC40004 ' 'components' is declared but never used in 'Public Class MultipleChoiceQuizMaker'.
    Private components As System.ComponentModel.IContainer
#Enable Warning BC40004 ' 'components' is declared but never used in 'Public Class MultipleChoiceQuizMaker'.


    Friend WithEvents panAnswers As System.Windows.Forms.Panel
    Friend WithEvents pbMain As System.Windows.Forms.PictureBox
    Friend WithEvents panAllowWrittenAnswer As System.Windows.Forms.Panel
    Friend WithEvents rbNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbYes As System.Windows.Forms.RadioButton
    Friend WithEvents lblImagePreview As System.Windows.Forms.Label
    Friend WithEvents RemoveAnswerButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The constructor only stores this delegate and does not attach it to anything. It takes
    ''' effect only once it is added to a Ping object's PingCompleted event.
    ''' </summary>
    Private pingHandler As System.Net.NetworkInformation.PingCompletedEventHandler
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
End Class

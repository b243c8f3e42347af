' Holds the state of a Windows form that keys Morse code: a table pairing characters with dot-dash
' patterns, a TCP client and stream, three serial ports, thread slots with an auto-reset event, a
' DirectSound device and buffer, and many Shared settings. The constructor only builds the
' designer controls. Dispose releases the designer component container before the base form cleans
' up.
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports Microsoft
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Net.Sockets

Imports System.Threading
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers marked with Handles on this radio button are attached
    ''' when the designer assigns it.
    ''' </summary>
    Friend WithEvents btnOnTens As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Each row is a pair of character and pattern, with column 0 holding the character and column
    ''' 1 its dots and dashes. For example, row 2 pairs "C" with "-.-.". Space and "|" map to
    ''' themselves.
    ''' </summary>
    Dim CodeElements(,) As String = {{"A", ".-"},
                                     {"B", "-..."},
                                     {"C", "-.-."},
                                     {"D", "-.."},
                                     {"E", "."},
                                     {"F", "..-."},
                                     {"G", "--."},
                                     {"H", "...."},
                                     {"I", ".."},
                                     {"J", ".---"},
                                     {"K", "-.-"},
                                     {"L", ".-.."},
                                     {"M", "--"},
                                     {"N", "-."},
                                     {"O", "---"},
                                     {"P", ".--."},
                                     {"Q", "--.-"},
                                     {"R", ".-."},
                                     {"S", "..."},
                                     {"T", "-"},
                                     {"U", "..-"},
                                     {"V", "...-"},
                                     {"W", ".--"},
                                     {"X", "-..-"},
                                     {"Y", "-.--"},
                                     {"Z", "--.."},
                                     {"1", ".----"},
                                     {"2", "..---"},
                                     {"3", "...--"},
                                     {"4", "....-"},
                                     {"5", "....."},
                                     {"6", "-...."},
                                     {"7", "--..."},
                                     {"8", "---.."},
                                     {"9", "----."},
                                     {"0", "-----"},
                                     {"/", "-..-."},
                                     {" ", " "},
                                     {"|", "|"}}

    ''' <summary>
    ''' Both fields start as Nothing, so no network connection exists until code assigns them.
    ''' </summary>
    Private client As TcpClient
    Private clientStream As NetworkStream
    Private _stopPolling As Boolean = False


    ''' <summary>
    ''' All three ports are created with the form but not opened here. Their settings and Open must
    ''' come first.
    ''' </summary>
    Public Comm As New System.IO.Ports.SerialPort
    Public DtrCom As New System.IO.Ports.SerialPort
    Public CatComm As New System.IO.Ports.SerialPort


    ''' <summary>
    ''' Each thread field starts as Nothing, so it holds no running thread until one is assigned.
    ''' </summary>
    Private ClockThread As Thread = Nothing
    Private SendOutCodeThread As Thread = Nothing
    ''' <summary>
    ''' Created unsignaled. Each Set releases at most one waiting thread, and the event then resets
    ''' itself.
    ''' </summary>
    Private WaitHandleSendCode As New System.Threading.AutoResetEvent(False)

    Private ThreadPollRadio As Thread = Nothing
    Private ThreadPollCatPort As Thread = Nothing


    ''' <summary>
    ''' Shared fields have one copy for the whole program, so every instance of the form and any
    ''' thread see the same value.
    ''' </summary>
    Private Shared InterruptPulser As Boolean

    Private ds As Microsoft.DirectX.DirectSound.Device
    Private dsb As Microsoft.DirectX.DirectSound.SecondaryBuffer
    Private Const CwSettings As String = "Cw Settings"
    ''' <summary>
    ''' Read once when the form instance is built.
    ''' </summary>
    Private MyProductName As String = Application.ProductName
    Public Shared TimeToId As Long

    Private Shared IsSending As Boolean

    Public OutputMixer As MSSMixer100.MSSMixerCtrl

    Public Shared ManualSend As Boolean
    Public RadioModel As String
    Public SerialPortShowing As Boolean
    Public Shared TxByte As Boolean
    ''' <summary>
    ''' The transmit state seen at the previous poll.
    ''' </summary>
    Private PreviousTxByte As Boolean
    Public LicenseGood As Boolean = False
    Public SmallClockShowing As Boolean = False
    Public SoundCardShowing As Boolean = False


    ''' <summary>
    ''' A dedicated object that serves only as a lock target, so code that locks on it takes turns
    ''' with other code locking the same object.
    ''' </summary>
    Private SerialPortLock As Object = New Object    ' create an object to use the lock and unlock option
    Public AppStartTime As DateTime
    Public AppEndTime As DateTime

    ''' <summary>
    ''' These Shared settings can be read without a reference to a form instance.
    ''' </summary>
    Public Shared CatPollingTime As Integer
    Private Shared AutoKeyOption As String
    Public Shared PortSignalTo As String
    Public Shared PortName As String
    Public Shared ReverseCwShift As Boolean
    Public Shared RTSOnId As Boolean
    Public Shared AlwaysRaiseRTS As Boolean
    Public Shared RadioType As String
    Public Shared DisableCatTx As Boolean
    Public Shared EndOfXmit As Boolean
    Public Shared TimeInterval As Integer
    Public Shared CwShift As Boolean
    Public Shared CIVAddress As Byte
    Public Shared SignalFrom As String
    Public Shared UseUsbAudio As Boolean
    Public Shared IdLevel As Integer
    Public Shared PulserLevel As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form dispose even if disposing the component container
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, and the managed component
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

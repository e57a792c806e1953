' Reads serial-link settings for a NetO transfer control from the registry, applies them to a
' NetoCtlClass instance and runs blocking downloads and uploads through it. Download and Upload
' start a transfer, then pump Windows messages until NetO_Protocol sees a final protocol message
' and clears the shared busy flag. The same handler collects the names of completed received
' files, which the index and name lookups read. The constructor applies the settings once through
' InitNetO, so changing a property later has no effect on the control until InitNetO is called
' again.
Imports NetoLib
Imports System.Text.RegularExpressions
Imports System.IO

Namespace GalvoTra
Public Class Net0

#Region "Fields"
    Private m_ComPort As String
    Private m_Baudrate As String
    Private m_ByteSize As String
    Private m_Parity As String
    Private m_StopBits As String
    Private m_DeviceProtocol As String
    Private m_PollTimeout As String
    ''' <summary>
    ''' Set only when the registry value is exactly "Ja"; any other text, including the default
    ''' "Nein", disables every transfer.
    ''' </summary>
    Private m_UseNetO As Boolean
    Private m_NetOBackupPath As String
    ''' <summary>
    ''' Created once per instance; its ShowPoll, Progress and ProtocolMessage events are wired to
    ''' the handlers below.
    ''' </summary>
    Private m_NetoCtl As NetoCtlClass
    ''' <summary>
    ''' Shared wait flag: Download and Upload set it, and NetO_Protocol or IsTransferError clears it
    ''' to end their wait loops.
    ''' </summary>
    Private m_IsBusy As Boolean
#End Region

    ''' <summary>
    ''' Reads the NetO settings that the options dialog writes, creates the control and attaches
    ''' its events, so the waits in Download and Upload end on its final protocol message.
    ''' </summary>
    Public Sub New()
        ' Stored values are the option dialog's German words, which the Select Case blocks in
        ' InitNetO match literally, e.g. "Keine" for no parity and "Kein IrDA" for no infrared
        ' adapter.
        m_ComPort = Common.GetRegKeyValue("System\NetO", "Comport", "")
        m_Baudrate = Common.GetRegKeyValue("System\NetO", "Baudrate", "115200")
        m_ByteSize = Common.GetRegKeyValue("System\NetO", "Datenbits", "8")
        m_Parity = Common.GetRegKeyValue("System\NetO", "Parity", "Keine")
        m_StopBits = Common.GetRegKeyValue("System\NetO", "Stopbits", "1")
        m_DeviceProtocol = Common.GetRegKeyValue("System\NetO", "Protocol", "Kein IrDA")
        m_PollTimeout = Common.GetRegKeyValue("System\NetO", "Timeout", "10000")
        m_UseNetO = (Common.GetRegKeyValue("System\NetO", "UseNetO", "Nein") = "Ja")
        m_NetOBackupPath = Common.GetRegKeyValue("System\NetO", "BackupPath", "")
        m_NetoCtl = New NetoCtlClass
        AddHandler m_NetoCtl.ShowPoll, AddressOf NetO_ShowPoll
        AddHandler m_NetoCtl.Progress, AddressOf NetO_ShowProgress
        AddHandler m_NetoCtl.ProtocolMessage, AddressOf NetO_Protocol
        ' Setup failures are logged or shown inside InitNetO; the Boolean result is not kept here.
        InitNetO()
    End Sub

    ''' <summary>
    ''' Counts the names NetO_Protocol has collected since the last Download cleared the list;
    ''' Upload does not clear it.
    ''' </summary>
    ReadOnly Property NoOfFilesReceived
        Get
            Return m_ListOfFilesReceived.Count
        End Get
    End Property

    ''' <summary>
    ''' This and the following setters only store the string; nothing is validated until InitNetO
    ''' converts it.
    ''' </summary>
    Public Property ComPort() As String
        Get
            Return m_ComPort
        End Get
        Set(ByVal value As String)
            m_ComPort = value
        End Set
    End Property
    Public Property Baudrate() As String
        Get
            Return m_Baudrate
        End Get
        Set(ByVal value As String)
            m_Baudrate = value
        End Set
    End Property
    Public Property ByteSize() As String
        Get
            Return m_ByteSize
        End Get
        Set(ByVal value As String)
            m_ByteSize = value
        End Set
    End Property

    Public Property Parity() As String
        Get
            Return m_Parity
        End Get
        Set(ByVal value As String)
            m_Parity = value
        End Set
    End Property

    Public Property StopBits() As String
        Get
            Return m_StopBits
        End Get
        Set(ByVal value As String)
            m_StopBits = value
        End Set
    End Property

    Public Property DeviceProtocol() As String
        Get
            Return m_DeviceProtocol
        End Get
        Set(ByVal value As String)
            m_DeviceProtocol = value
        End Set
    End Property

    Public Property PollTimeout() As String
        Get
            Return m_PollTimeout
        End Get
        Set(ByVal value As String)
            m_PollTimeout = value
        End Set
    End Property

    Public Property UseNetO() As Boolean
        Get
            Return m_UseNetO
        End Get
        Set(ByVal value As Boolean)
            m_UseNetO = value
        End Set
    End Property
    Public Property NetOBackupPath() As String
        Get
            Return m_NetOBackupPath
        End Get
        Set(ByVal value As String)
            m_NetOBackupPath = value
        End Set
    End Property
    Public Property IsBusy As Boolean
        Get
            Return m_IsBusy
        End Get
        Set(value As Boolean)
            m_IsBusy = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only after every setting has converted and matched a known value. It stops at
    ''' the first bad value, so control properties assigned before that point stay set. For example,
    ''' Parity "Gerade" with StopBits "1,5" gives even parity and one-and-a-half stop bits.
    ''' </summary>
    Public Function InitNetO() As Boolean

        Try
            ' With NetO disabled or no port configured it returns False quietly, without logging.
            If UseNetO = False Then
                Return False
            End If

            If ComPort.Length = 0 Then
                Return False
            End If

            Dim comportarray As Int32
            ' The trailing number of the name, so "COM3" gives 3 and "/dev/ttyS0" gives 0. A name
            ' without one makes Convert throw, which lands in the Catch below.
            Dim splitcomport = Regex.Match(ComPort, "\d+$").Value

            comportarray = Convert.ToInt32(splitcomport)
            m_NetoCtl.COMport = comportarray
            m_NetoCtl.PollSpeed = 150
            m_NetoCtl.RxTxDelay = 1

            ' Non-numeric text throws FormatException and out-of-range text throws
            ' OverflowException, e.g. ByteSize "40000" does not fit Int16; both are caught by the
            ' filtered Catch below.
            m_NetoCtl.Baudrate = Convert.ToInt64(Baudrate)
            m_NetoCtl.ByteSize = Convert.ToInt16(ByteSize)
            m_NetoCtl.PollTimeout = Convert.ToInt64(PollTimeout)

            Select Case Parity
                Case "Keine"
                    m_NetoCtl.Parity = NetOLib.enumParity.parityNone
                Case "Ungerade"
                    m_NetoCtl.Parity = NetOLib.enumParity.parityOdd
                Case "Gerade"
                    m_NetoCtl.Parity = NetOLib.enumParity.parityEven
                Case Else
                    Common.LogMessage("InitNetO-Main: Keine Parität angegeben", "")
                    Return False
            End Select

            Select Case StopBits
                Case "1"
                    m_NetoCtl.StopBits = NetOLib.enumStopBits.stopBitsOne
                ' The dialog's decimal comma is expected, so "1.5" falls to Case Else.
                Case "1,5"
                    m_NetoCtl.StopBits = NetOLib.enumStopBits.stopBitsOnePointFive
                Case "2"
                    m_NetoCtl.StopBits = NetOLib.enumStopBits.stopBitsTwo
                Case Else
                    Common.LogMessage("InitNetO-Main: Kein Wert für Stopbits angegeben", "")
                    Return False
            End Select

            Select Case DeviceProtocol
                Case "Kein IrDA"
                    m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.undefinedIRDADev
                ' Both spellings are accepted, with and without a trailing space.
                Case "Litelink", "Litelink "
                    m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.liteLink
                Case "Tekram"
                    m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.tekram
                Case "ActiSys"
                    m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.actiSysIR210H
                Case "IRU1300"
                    m_NetoCtl.IrDADevice = NETOLib.enumIRDADev.iru1300
                Case Else
                    Common.LogMessage("InitNetO-Main: Kein Wert Übertragungs-Protokoll angegeben", "")
                    Return False
            End Select

        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            Common.LogMessage("InitNetO-Main: Ungültiger Einstellungswert: " & ex.Message, "")
            Return False
        Catch ex As Exception
            ' Every other exception in the Try ends here. The registry value is set to "Nein", but
            ' this instance's UseNetO is left unchanged.
            MsgBox("NetO.DLL ist nicht registriert." & vbNewLine & vbNewLine & "Bitte kontaktieren Sie die Hotline!", MsgBoxStyle.Exclamation)
            Common.SetRegKeyValue("System\NetO", "UseNetO", "Nein")
            Return False
        End Try

        Return True
    End Function

#Region "HH File Management CallBacks"

    ''' <summary>
    ''' Returns "" for any index outside 0 to count minus 1; with two files received, index 2 gives
    ''' "".
    ''' </summary>
    Function GetRcvFileByIndex(p_Ndx As Integer) As String
        If p_Ndx < 0 Then
            Return ""
        End If

        If p_Ndx > NoOfFilesReceived - 1 Then
            Return ""
        End If

        Return m_ListOfFilesReceived.Item(p_Ndx)

    End Function
    ''' <summary>
    ''' Compares case-insensitively through ToUpper and returns the index of the first match, or -1
    ''' when nothing matches, e.g. "data.txt" finds "DATA.TXT".
    ''' </summary>
    Function GetRcvFileByName(p_Filename As String) As Integer
        If m_ListOfFilesReceived.Count = 0 Then
            Return -1
        End If
        Dim idx As Integer = 0

        For Each f As String In m_ListOfFilesReceived
            If f.ToUpper = p_Filename.ToUpper Then
                Return idx
            End If
            idx = idx + 1
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Progress is only logged; nothing here touches the busy flag or the file list.
    ''' </summary>
    Sub NetO_ShowProgress(p_Current As Integer, p_Total As Integer, p_Comport As Integer)

        Common.LogMessage(String.Format("NetO_ShowProgress(Current  = {0}, Total  = {1}, Comport = {2})",
                                        p_Current, p_Total, p_Comport), "")
    End Sub

    Sub NetO_ShowPoll(p_PollId As String, p_Comport As Integer)
        ' Initialised to the time of the first call, so that first poll has a zero difference and
        ' is not logged.
        Static lastmsg As Date = Now

        ' Only write every second to log

        Dim seconds As Long = DateDiff(DateInterval.Second, lastmsg, Now)

        ' DateDiff counts whole seconds, so polls arriving less than a full second after the last
        ' logged one are skipped.
        If seconds > 0 Then
            Common.LogMessage(String.Format("NetO_ShowPoll(PollId = {0}, Comport = {1})",
                                        p_PollId, p_Comport), "")
            lastmsg = Now
        End If
    End Sub


    ''' <summary>
    ''' Filled by NetO_Protocol, cleared at the start of Download, and read by the two lookup
    ''' functions.
    ''' </summary>
    Dim m_ListOfFilesReceived As New List(Of String)
    ''' <summary>
    ''' Logs every protocol message. A message matching "Receiving file X complete" adds X to the
    ''' list, e.g. "Receiving file DATA.TXT complete" adds "DATA.TXT". Replace leaves any text
    ''' outside the match in place.
    ''' </summary>
    Sub NetO_Protocol(p_MsgCode As Integer, p_StrMessage As String, p_Final As Integer, p_Comport As Integer)
        Dim msg As String = "NetO_Protocol(MsgCode = {0}, StrMessage = {1}, Final = {2}, Comport = {3})"
        Common.LogMessage(String.Format(msg, p_MsgCode, p_StrMessage, p_Final, p_Comport), "")
        ' A zero Final flag keeps the transfer busy; any non-zero value ends the wait loop in
        ' Download or Upload.
        m_IsBusy = p_Final = 0

        If Text.RegularExpressions.Regex.IsMatch(p_StrMessage, "Receiving file (.+) complete") Then
            m_ListOfFilesReceived.Add(Text.RegularExpressions.Regex.Replace(p_StrMessage, "Receiving file (.+) complete", "$1"))
        End If
    End Sub

#End Region

    Public Sub Download()
        If Not UseNetO Then
            ' NetO wird nicht benutzt
            Return
        End If

        ' Files are received into the UGSHome directory with a trailing backslash added,
        ' defaulting to C:\UGS\.
        Dim downloaddir As String = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\"
        Dim retval As Integer

        m_IsBusy = True
        ' Emptied before the transfer so NoOfFilesReceived and the lookups reflect only this
        ' download.
        m_ListOfFilesReceived.Clear()

        ' Holen aller Dateien
        retval = m_NetoCtl.Download("&&&&&&", downloaddir, NETOLib.enumDownType.FullDownload)
        ' The wait loop ends only on a final protocol message, so a start error listed in
        ' IsTransferError drops the flag at once.
        If IsTransferError(retval) Then m_IsBusy = False

        ' Blocks the caller with no timeout. DoEvents keeps the window responsive and lets
        ' message-loop-delivered events reach NetO_Protocol.
        While m_IsBusy
            Application.DoEvents()
        End While

        ' Reports only the code returned when the transfer started, not the outcome carried by the
        ' protocol messages.
        LogTransferStatus(retval, "Download")
    End Sub


    ''' <summary>
    ''' Follows the same start, wait and log sequence as Download, but places the single file in the
    ''' first slot of an eleven-element array.
    ''' </summary>
    Sub Upload(p_Filename As String)

        If m_UseNetO = False Then
            ' NetO wird nicht benutzt
            Return
        End If

        Dim retval As Integer
        Dim UploadFile(10) As String

        m_IsBusy = True

        UploadFile(0) = p_Filename

        retval = m_NetoCtl.Upload("&&&&&&", UploadFile)
        If IsTransferError(retval) Then m_IsBusy = False

        While m_IsBusy
            Application.DoEvents()
        End While

        LogTransferStatus(retval, "Upload")
    End Sub

    ''' <summary>
    ''' Writes a log line for each known start error; every other code, including success, is logged
    ''' as "File transfer ok!".
    ''' </summary>
    Public Sub LogTransferStatus(p_ReturnCode As Integer, p_TransferType As String)
        Select Case p_ReturnCode
            Case NetOLib.enumErrors.ERR_TRANSFER_ALREADY_ACTIVE
                Common.LogMessage(String.Format("NetO-{0}: The protocol is already running.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_HHT_ID_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The hand held terminal ID is not set or not correct.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_RCVDIR_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The RcvDir parameter is not filled in.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_DOWNTYPE_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The downType parameter is not properly set.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The protocol thread cannot start, therefor the protocol will not run.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_VARIANTFILES_UNVALID
                Common.LogMessage(String.Format("NetO-{0}: The variant files parameter type is not properly filled in.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_FILES_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The files parameter has not been filled in or is not properly set.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_COMTYPE_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The comType parameter is not properly set.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_LIST_NO_OUT_OF_RANGE
                Common.LogMessage(String.Format("NetO-{0}: The list number that is entered is out of range of the available hand held terminal in the list.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_LIST_NO_EMPTY
                Common.LogMessage(String.Format("NetO-{0}: No list items available.", p_TransferType), "")
            Case NetOLib.enumErrors.ERR_STRING_FILES_UNDEFINED
                Common.LogMessage(String.Format("NetO-{0}: The string files parameter type is empty.", p_TransferType), "")
            Case Else
                Common.LogMessage(String.Format("NetO-{0}: File transfer ok!", p_TransferType), "")
        End Select
    End Sub

    ''' <summary>
    ''' Must list exactly the error codes handled in LogTransferStatus, so that a code logged as an
    ''' error also releases the wait loop.
    ''' </summary>
    Private Shared Function IsTransferError(p_ReturnCode As Integer) As Boolean
        Select Case p_ReturnCode
            Case NetOLib.enumErrors.ERR_TRANSFER_ALREADY_ACTIVE, NetOLib.enumErrors.ERR_HHT_ID_UNDEFINED,
                 NetOLib.enumErrors.ERR_RCVDIR_UNDEFINED, NetOLib.enumErrors.ERR_DOWNTYPE_UNDEFINED,
                 NetOLib.enumErrors.ERR_PROTOCOL_THREAD_UNDEFINED, NetOLib.enumErrors.ERR_VARIANTFILES_UNVALID,
                 NetOLib.enumErrors.ERR_FILES_UNDEFINED, NetOLib.enumErrors.ERR_COMTYPE_UNDEFINED,
                 NetOLib.enumErrors.ERR_LIST_NO_OUT_OF_RANGE, NetOLib.enumErrors.ERR_LIST_NO_EMPTY,
                 NetOLib.enumErrors.ERR_STRING_FILES_UNDEFINED
                Return True
        End Select
        Return False
    End Function
End Class
End Namespace

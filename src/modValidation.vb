' Holds shared global state for the application: data, settings and visualization objects plus
' activation and override flags. DoValidation gathers a network physical address, the machine
' name, the processor count, the user name and the startup path into Val_strSysInfo, and stores
' the address in My.Settings.RegMac. UserVal rebuilds the fixed notice text.
Imports System.Net.NetworkInformation
Module modValidation
    Public StartFFN As String
    Public ProgramName As String = "ACMEtool3, J. Doe, Example Lab GmbH and R. Roe, Example Institute"
    Public VersionDate As Date = #5/30/2025#    'nur Jahr, Monat und Tag weil IF-Anweisung (kein zeitlicher Verlauf)
    Public VersionCompatibilityDate As Date = #11/4/2012#
    'Structure für Visualisierung
    Public myData As New Data
    Public mySettings As New Settings
    Public myVisualization As New Visualization
    Public flgActivated As Boolean = False
    Public flgOverride As Boolean = False
    Public flgValidationDone As Boolean = False
    Public cntOverride As Integer = 0
    Private SysInfoMAC As String
    Private SysInfoUser As String
    Private SysInfoMachine As String
    Private SysInfoCPUNumber As String
    Public Val_strSysInfo As String = ""    'sollte zabgesichert mit ChangeLock
    Private myTimeOut As Integer = 1000  'berit in ms gültig ????

    Public Val_strNotice As String = ""
    Public Val_strValidation As String = ""
    Public Val_strWebAnswer As String = ""
    Public Const Val_strWebAnswer_Lock As String = "0A452934"
    Public Const Val_strWebAnswer_Unlock As String = "0A952723"

    ''' <summary>
    ''' Built once when the module initializes, so it reflects VersionDate's initial value; a later
    ''' assignment to VersionDate does not update it.
    ''' </summary>
    Public Val_strVersion As String = "Version: " & VersionDate.ToString("yyyy'-'MM'-'dd ")

    Public Sub DoValidation()
        Dim NetInterface As NetworkInterface = Nothing
        Dim allNetworkInterfaces As NetworkInterface() =
            NetworkInterface.GetAllNetworkInterfaces()
        ' Takes the first interface with a non-empty physical address; if none has one, SysInfoMAC
        ' keeps its earlier value, which concatenates as an empty string while still Nothing.
        For Each NetInterface In allNetworkInterfaces
            If NetInterface.GetPhysicalAddress.ToString <> "" Then
                SysInfoMAC = NetInterface.GetPhysicalAddress.ToString
                Exit For
            End If
        Next
        SysInfoMachine = Environment.MachineName
        SysInfoCPUNumber = Environment.ProcessorCount.ToString
        SysInfoUser = Environment.UserName
        My.Settings.RegMac = SysInfoMAC

        Val_strSysInfo = "MAC Address: " & SysInfoMAC & vbCrLf
        Val_strSysInfo = Val_strSysInfo & "Machine Name: " & SysInfoMachine & vbCrLf & "Nr. of CPUs: " & SysInfoCPUNumber & vbCrLf
        Val_strSysInfo = Val_strSysInfo & "User Name: " & SysInfoUser & vbCrLf
        Val_strSysInfo = Val_strSysInfo & "Application path: " & Application.StartupPath
        ' Set only after the text is complete, so code checking this flag sees the full system
        ' information.
        flgValidationDone = True
    End Sub
    Public Sub UserVal()
        Application.DoEvents()
        ' Clearing first lets repeated calls rebuild the notice instead of appending to it;
        ' Val_strValidation is left empty.
        Val_strNotice = ""
        Val_strValidation = ""

        Val_strNotice = "This is a beta version. Please consider results with care!" & vbCrLf
        Val_strNotice = Val_strNotice & "There is no warranty whatsoever." & vbCrLf
        Val_strNotice = Val_strNotice & "Enjoy counting :)" & vbCrLf
        Val_strNotice = Val_strNotice & "For any question, bug-report or feature-request, contact support@lab.example" & vbCrLf & vbCrLf
        Application.DoEvents()
    End Sub
End Module

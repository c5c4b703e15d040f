' Derives a hardware-bound key from processor, network adapter and disk ids read through WMI, and
' keeps a trial start date and a product key in an ini file. GetMachineID gathers the ids and
' Scramble turns them into letters. Scrambling that result again gives the key that VerifyKeyMatch
' compares with what RetrieveKey reads back. DaysRemaining measures the trial from a start date
' written on first read through Vorlon and read back through UnVorlon. Each call re-queries the
' hardware and re-reads the file.
Imports System.Management

'====================================CLASS FOR CREATING MACHINE ID FROM CPU, MAC AND DRIVE IDS=============================
Public Class Mimbari
    Private Const MaxKeyLength As Integer = 12
    ''' <summary>
    ''' Trial length in days, and also the upper bound that DaysRemaining accepts.
    ''' </summary>
    Private Const TrialTerm As Integer = 30
    Private Const DateKey As String = "DKey"
    Private Const ProductKey As String = "PKey"
    Private MIniFile As String
    Private MimbariIni As cIniFile

    ''' <summary>
    ''' The path is under the common application data folder, so every user of the machine shares
    ''' one start date and one key.
    ''' </summary>
    Public Sub New()
        'Initial the ini file
        MIniFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + "ralvivex.jkp"
        MimbariIni = New cIniFile
    End Sub

    Friend Function GenerateMachineID() As String
        Return Scramble(GetMachineID(), 12, 9725884)
    End Function

    Friend Function GenerateKey() As String
        ' Scramble uses only the sum of character codes, so any machine id with the same sum
        ' yields the same key.
        Return Scramble(GenerateMachineID(), MaxKeyLength, 9725884)
    End Function

    Friend Function VerifyKeyMatch(ByVal Key As String) As Boolean
        ' Nothing gives False, and surrounding spaces are ignored; the expected key is regenerated
        ' from the hardware on every call.
        Return ((Key IsNot Nothing) AndAlso (Trim(Key) = GenerateKey))
    End Function

    Friend Sub StoreKey()
        ' Writes the key computed for this machine, so a later RetrieveKey verifies only while the
        ' hardware ids give the same result.
        MimbariIni.WriteINI(MIniFile, ProductKey, GenerateKey)
    End Sub

    Friend Function RetrieveKey()
        Return MimbariIni.ReadINI(MIniFile, ProductKey)
    End Function

    Friend Function TrialExpired() As Boolean
        Dim StartDate As DateTime = Me.StartDate
        Return (DaysRemaining() = 0)
    End Function

    Friend Function DaysRemaining() As Integer
        Dim Remaining As Integer
        Dim StartDate As DateTime = Me.StartDate
        ' Assigning the Double to an Integer rounds to nearest: 10.4 days elapsed gives 19.6 and
        ' so 20, while 29.6 days gives 0.4 and so 0, which counts as expired.
        Remaining = (TrialTerm - DateTime.Now.Subtract(StartDate).TotalDays)
        If Remaining < 0 Or Remaining > TrialTerm Then ' Start Date has been tampered with and windows made to expire on next restart
            Remaining = 0
        End If
        Return Remaining
    End Function

    Private ReadOnly Property StartDate() As Date
        Get
            ' ReadINI gives Nothing for a missing file or entry, and that starts the trial now.
            Dim InitialisationDateTime As String = MimbariIni.ReadINI(MIniFile, DateKey)
            If InitialisationDateTime IsNot Nothing Then
                InitialisationDateTime = UnVorlon(InitialisationDateTime)
                Try
                    ' The stored text is a FileTime tick count; text that fails to convert also
                    ' restarts the trial from the current time.
                    Return DateTime.FromFileTime(CType(InitialisationDateTime, Long))
                Catch
                    Return GetNewStartDate()
                End Try
            Else
                Return GetNewStartDate()
            End If
        End Get
    End Property

    Private Function GetNewStartDate() As Date
        Dim CurrentDate As DateTime = DateTime.Now
        MimbariIni.WriteINI(MIniFile, DateKey, Vorlon(CStr(CurrentDate.ToFileTime)))
        Return CurrentDate
    End Function

    ''' <summary>
    ''' Reverses the string and maps each digit to a distinct character, leaving other characters
    ''' unchanged; the result builds up in the function's own return variable.
    ''' </summary>
    Private Function Vorlon(ByVal InputNumbers As String) As String
        Dim Interim, Result As String

        For I As Integer = InputNumbers.Length - 1 To 0 Step -1
            Interim = InputNumbers.Substring(I, 1)

            If Interim = CStr(0) Then
                Result = CStr(5)
            ElseIf Interim = CStr(1) Then
                Result = "b"
            ElseIf Interim = CStr(2) Then
                Result = CStr(8)
            ElseIf Interim = CStr(3) Then
                Result = CStr(9)
            ElseIf Interim = CStr(4) Then
                Result = "h"
            ElseIf Interim = CStr(5) Then
                Result = CStr(7)
            ElseIf Interim = CStr(6) Then
                Result = "f"
            ElseIf Interim = CStr(7) Then
                Result = CStr(2)
            ElseIf Interim = CStr(8) Then
                Result = "a"
            ElseIf Interim = CStr(9) Then
                Result = CStr(3)
            Else
                Result = InputNumbers.Substring(I, 1)
            End If
            vorlon += Result
        Next
    End Function

    ''' <summary>
    ''' Applies the inverse map while reversing again, so UnVorlon(Vorlon(s)) returns s for any
    ''' digit string.
    ''' </summary>
    Private Function UnVorlon(ByVal InputNumbers As String) As String
        Dim Interim, Result As String

        For I As Integer = InputNumbers.Length - 1 To 0 Step -1
            Interim = InputNumbers.Substring(I, 1)
            If Interim = CStr(5) Then
                Result = CStr(0)
            ElseIf Interim = "b" Then
                Result = CStr(1)
            ElseIf Interim = CStr(8) Then
                Result = CStr(2)
            ElseIf Interim = CStr(9) Then
                Result = CStr(3)
            ElseIf Interim = "h" Then
                Result = CStr(4)
            ElseIf Interim = CStr(7) Then
                Result = CStr(5)
            ElseIf Interim = "f" Then
                Result = CStr(6)
            ElseIf Interim = CStr(2) Then
                Result = CStr(7)
            ElseIf Interim = "a" Then
                Result = CStr(8)
            ElseIf Interim = CStr(3) Then
                Result = CStr(9)
            Else
                Result = InputNumbers.Substring(I, 1)
            End If
            unvorlon += Result
        Next
    End Function

    ''' <summary>
    ''' Squares the sum of character codes, multiplies it by Multiplier, keeps at most CapLength
    ''' leading digits, and turns each digit d into Chr(65+d), so A to J. For "A" the sum is 65, and
    ''' 65*9725884*65 = 41091859900, which is eleven digits and so under the cap, giving
    ''' EBAJBIFJJAA.
    ''' </summary>
    Private Function Scramble(ByVal InputValue As String, ByVal CapLength As Integer, Optional ByVal Multiplier As Long = 9725884) As String
        ' get the unscrambled id.
        Dim KeyBase As Long = 0
        Dim Result As String
        For I As Integer = 0 To InputValue.Length - 1
            keybase += Asc((InputValue.Substring(I, 1)))
        Next
        keybase = keybase * Multiplier * keybase
        Result = keybase.ToString
        Result = Result.Substring(0, IIf(Result.Length < CapLength, Result.Length, CapLength))
        For I As Integer = 0 To Result.Length - 1
            scramble += Chr(65 + CDbl(Result.Substring(I, 1)))
        Next
    End Function

    Private Function GetMachineID() As String
        Dim Response As String = ""
        Response = String.Concat(GetCPUID, GetMACID, GetHDDID)
        ' All three ids empty falls back to one fixed string, so every such machine shares one id.
        If Response.Length = 0 Then
            Response = "G34HA67J"
        End If
        Return Response
    End Function

    Private Function GetMACID() As String
        Dim objWMIClass As New Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim colInstances As Management.ManagementObjectCollection = objWMIClass.GetInstances()
        Dim objInstance As Management.ManagementObject
        GetMACID = ""
        If colInstances IsNot Nothing Then
            For Each objInstance In colInstances
                ' Takes the first adapter that reports IPEnabled; with none, the empty string set
                ' above is returned.
                If objInstance("IPEnabled") = True Then
                    Return objInstance("MacAddress").ToString()
                End If
            Next
        End If
    End Function

    Private Function GetHDDID() As String
        GetHDDID = ""
        ' Returns the first serial among disk indexes 0 to 3; each DriveInfo scans all disks, so
        ' up to four WMI queries run.
        For I As Integer = 0 To 3
            Dim HDDInfo As New DriveInfo(I)
            If HDDInfo.SerialNumber IsNot Nothing Then
                Return HDDInfo.SerialNumber
            End If
        Next
    End Function

    Private Function GetCPUID() As String
        Dim strComputer As New Management.ManagementObjectSearcher("SELECT * FROM Win32_Processor")
        Dim objproc As Management.ManagementObject
        Dim Response As String = ""
        If strComputer IsNot Nothing Then
            ' Returns the first non-empty ProcessorID, or the empty string when none has one.
            For Each objproc In strComputer.Get
                Response = objproc("ProcessorID").ToString
                If Response.Length > 0 Then
                    Return Response
                End If
            Next
        End If
        Return Response
    End Function

End Class

''' <summary>
''' Wraps native mixer routines from RenriRexSound.dll and converts the device's current levels to
''' and from one comma-separated string. GetVistaSettings reads thirteen values through the Get
''' functions. SetVistaSoundControls parses a string in the same field order and passes each value
''' to the matching Set function, so the two methods must keep their order in step. Their messages
''' name the registry as the home of that string.
''' </summary>
Module Vistadll
    Declare Function GetPlayBackDevice Lib "RenriRexSound.dll" (ByVal MixerNumber As Int32, ByVal Name As String, ByVal Guid As String) As Int32
    Declare Function GetRecordDevice Lib "RenriRexSound.dll" (ByVal MixerNumber As Int32, ByVal Name As String, ByVal Guid As String) As Int32
    Declare Function GetNumberPlayDevices Lib "RenriRexSound.dll" (ByVal Number As Int32) As Int32
    Declare Function GetNumberRecordDevices Lib "RenriRexSound.dll" (ByVal Number As Int32) As Int32
    Declare Function OpenDefaultDevices Lib "RenriRexSound.dll" () As Int32
    Declare Function GetDeviceNames Lib "RenriRexSound.dll" (ByVal output As String, ByVal LINE As String, ByVal Mic As String) As Int32

    Declare Function OpenSoundCard Lib "RenriRexSound.dll" (ByVal Guid As String, ByVal MicGuid As String, ByVal LineGuid As String) As Int32
    Declare Function CloseSoundCard Lib "RenriRexSound.dll" () As Int32
    ''' <summary>
    ''' In each Set/Get pair below, the native routine reports a status through the ByRef error1
    ''' argument, and volume and mute Gets return the level as the function result.
    ''' </summary>
    Declare Function SetMasterVolume Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetMasterVolume Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Declare Function GetMasterMute Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean
    Declare Function SetMasterMute Lib "RenriRexSound.dll" (ByVal mute As Boolean, ByRef error1 As Int32) As Int32
    Declare Function SetLinePlayBack Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetLinePlayBack Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Declare Function SetLinePlayBackMute Lib "RenriRexSound.dll" (ByVal mute As Boolean, ByRef error1 As Int32) As Int32
    Declare Function GetLinePlayBackMute Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean
    Declare Function SetMicPlayBack Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetMicPlayBack Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Declare Function SetMicPlayBackMute Lib "RenriRexSound.dll" (ByVal mute As Boolean, ByRef error1 As Int32) As Int32
    Declare Function GetMicPlayBackMute Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean
    Declare Function SetMicBoost Lib "RenriRexSound.dll" (ByVal mute As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetMicBoost Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean
    Declare Function SetNoMonitor Lib "RenriRexSound.dll" (ByVal mute As Boolean, ByRef error1 As Int32) As Int32
    Declare Function GetNoMonitor Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean
    Declare Function GetEQRange Lib "RenriRexSound.dll" (ByVal min As Double, ByVal max As Double, ByVal step1 As Double) As Int32
    Declare Function SetBass Lib "RenriRexSound.dll" (ByVal value As Double, ByRef error1 As Int32) As Int32
    ''' <summary>
    ''' Tone Gets return the level through the ByRef Double value rather than as the function
    ''' result.
    ''' </summary>
    Declare Function GetBass Lib "RenriRexSound.dll" (ByRef value As Double, ByRef error1 As Int32) As Int32
    Declare Function SetTreble Lib "RenriRexSound.dll" (ByVal value As Double, ByRef error1 As Int32) As Int32
    Declare Function GetTreble Lib "RenriRexSound.dll" (ByRef value As Double, ByRef error1 As Int32) As Int32
    Declare Function SetMidRange Lib "RenriRexSound.dll" (ByVal value As Double, ByRef error1 As Int32) As Int32
    Declare Function GetMidRange Lib "RenriRexSound.dll" (ByRef value As Double, ByRef error1 As Int32) As Int32
    Declare Function SetMicRecordVolume Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetMicRecordVolume Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Declare Function SetLineRecordVolume Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetLineRecordVolume Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Declare Function SetWavePlayBack Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Declare Function GetWavePlayBack Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32

    ''' <summary>
    ''' The virtual device has its own open and close calls and its own volume and mute calls,
    ''' separate from OpenSoundCard.
    ''' </summary>
    Public Declare Function OpenVirtual_1 Lib "RenriRexSound.dll" (ByVal Guid As String) As Int32
    Public Declare Function CloseVirtual_1 Lib "RenriRexSound.dll" () As Int32

    Public Declare Function GetVirtualVolume Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Int32
    Public Declare Function SetVirtualVolume Lib "RenriRexSound.dll" (ByVal volume As Int32, ByRef error1 As Int32) As Int32
    Public Declare Function SetVirtualMute Lib "RenriRexSound.dll" (ByVal mute As Int32, ByRef error1 As Int32) As Int32
    Public Declare Function GetVirtualMute Lib "RenriRexSound.dll" (ByRef error1 As Int32) As Boolean

    ''' <summary>
    ''' Expects thirteen fields, each followed by a comma. Each field is applied as soon as it is
    ''' parsed, so a bad field leaves the earlier settings applied and the later ones untouched.
    ''' </summary>
    Public Sub SetVistaSoundControls(ByVal Settings As String)
        On Error GoTo L0

        ' Start is a 1-based position, as InStr and Mid expect.
        Dim Start As Int32 = 1
        Dim comma As Int32
        Dim err As Int32
        ' comma - Start is the field length. For "75,False,…", comma is 3, Mid(Settings, 1, 2)
        ' gives "75", and the next Start is 4.
        comma = InStr(Start, Settings, ",")
        SetMasterVolume(CInt(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetMasterMute(CBool(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        ' CLng gives a Long that is narrowed to the Int32 parameter; a value too large for Int32
        ' raises an error, which jumps to L0.
        SetLinePlayBack(CLng(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetLinePlayBackMute(CBool(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetMicPlayBack(CInt(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetMicPlayBackMute(CBool(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        ' The Boolean is implicitly converted to SetMicBoost's Int32 parameter, so True passes -1
        ' and False passes 0.
        SetMicBoost(CBool(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetNoMonitor(CBool(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        ' Val reads the period that GetVistaSettings' Str writes, whatever the regional settings.
        SetBass(Val(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetMidRange(Val(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetTreble(Val(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        SetMicRecordVolume(CInt(Mid(Settings, Start, comma - Start)), err)
        Start = comma + 1
        comma = InStr(Start, Settings, ",")
        ' The last field also needs a trailing comma. Without it, InStr returns 0, Mid gets a
        ' negative length and raises an error, and control reaches L0 after the first twelve
        ' settings are already applied.
        SetLineRecordVolume(CInt(Mid(Settings, Start, comma - Start)), err)

        Exit Sub
' Reached on any runtime error in the parse, such as a non-numeric field, a missing comma or an
' empty string.
L0:
        MsgBox("Invalid Registry Entry for Sound Device Levels." & Chr(13) & "Please check Sound Card Levels", MsgBoxStyle.Information, Application.ProductName)
    End Sub
    ''' <summary>
    ''' Produces the string that SetVistaSoundControls consumes, with the same thirteen fields in
    ''' the same order, each followed by a comma.
    ''' </summary>
    Public Function GetVistaSettings() As String
        On Error GoTo L0
        Dim err As Int32
        Dim dbl As Double
        ' Str puts a leading space before non-negative numbers, and Trim$ removes it so fields
        ' hold only the value.
        Dim Result As String = Trim$(Str(GetMasterVolume(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetMasterMute(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetLinePlayBack(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetLinePlayBackMute(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetMicPlayBack(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetMicPlayBackMute(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetMicBoost(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetNoMonitor(err)))
        Result = Result & ","
        ' dbl is shared by the three tone reads; each Get overwrites it before it is appended.
        GetBass(dbl, err)
        Result = Result & Trim$(Str(dbl)) & ","
        GetMidRange(dbl, err)
        Result = Result & Trim$(Str(dbl)) & ","
        GetTreble(dbl, err)
        Result = Result & Trim$(Str(dbl)) & ","
        Result = Result & Trim$(Str(GetMicRecordVolume(err)))
        Result = Result & ","
        Result = Result & Trim$(Str(GetLineRecordVolume(err)))
        ' This final comma gives SetVistaSoundControls an end marker for the last field.
        Result = Result & ","
        Return Result
' Any runtime error shows a message and returns an empty string, which SetVistaSoundControls would
' itself reject through its own L0 message.
L0:
        MsgBox("Corrupt Registry sound card settings" & Chr(13) & "Please check sound card levels.", MsgBoxStyle.Information, Application.ProductName)

        Return ""
    End Function

End Module

' Stand-in for the MSSMixer100 mixer control (MSSMixer100.ocx), a Windows ActiveX control.
' One mixer with one destination and two lines, master (type 32) and wave (type 31), each with a
' volume and a mute control that hold what is put into them.
Namespace Global.MSSMixer100

    Public Class MSSMixerCtrl
        Private Const DestinationType As Integer = 1024
        Private ReadOnly LineNames As String() = {"Master", "Wave"}
        Private ReadOnly LineTypes As Short() = {32, 31}
        Private ReadOnly ControlNames As String() = {"Volume", "Mute"}
        Private ReadOnly ControlTypes As Short() = {133, 453}
        ''' <summary>Values(line, control, channel); volumes run 0 to 65535, mutes 0 or 1.</summary>
        Private ReadOnly Values(,,) As Integer = {{{49151, 49151}, {0, 0}}, {{49151, 49151}, {0, 0}}}
        Private ReadOnly NewValues(1) As Integer?

        Private _sourceNumber, _controlNumber As Short
        Public Property MixerNumber As Short
        Public Property DestNumber As Short

        ''' <summary>A line or control number that is not there is ignored, as the control does.</summary>
        Public Property SourceNumber As Short
            Get
                Return _sourceNumber
            End Get
            Set(ByVal value As Short)
                If value >= 0 And value < NSources Then _sourceNumber = value
            End Set
        End Property

        Public Property ControlNumber As Short
            Get
                Return _controlNumber
            End Get
            Set(ByVal value As Short)
                If value >= 0 And value < NControls Then _controlNumber = value
            End Set
        End Property

        Public ReadOnly Property NMixers As Short = 1
        Public ReadOnly Property MixerName As String = "Stand-in Sound Card"
        Public ReadOnly Property NSources As Short = 2
        Public ReadOnly Property NControls As Short = 2

        Public ReadOnly Property ControlName As String
            Get
                Return LineNames(SourceNumber) & " " & ControlNames(ControlNumber)
            End Get
        End Property

        Public Function GetControlValue(ByVal channel As Integer) As Integer
            Return Values(SourceNumber, ControlNumber, channel)
        End Function

        Public Sub PutNewControlValue(ByVal channel As Integer, ByVal value As Integer)
            NewValues(channel) = value
        End Sub

        Public Sub CommitNewControlValue()
            For channel = 0 To 1
                If NewValues(channel).HasValue Then Values(SourceNumber, ControlNumber, channel) = NewValues(channel).Value
                NewValues(channel) = Nothing
            Next
        End Sub

        ''' <summary>Every control value, comma separated, in line, control, channel order.</summary>
        Public Function GetMixerState(ByRef length As Short) As String
            Dim State As String = String.Join(",", Values.Cast(Of Integer))
            length = CShort(State.Length)
            Return State
        End Function

        ''' <summary>Restores a text made by GetMixerState; returns 1 and changes nothing if it is not one.</summary>
        Public Function SetMixerState(ByVal state As String) As Integer
            Dim Fields As String() = state.Split(","c)
            If Fields.Length <> Values.Length OrElse Not Fields.All(Function(field) IsNumeric(field)) Then Return 1
            Dim index As Integer = 0
            For line = 0 To 1
                For control = 0 To 1
                    For channel = 0 To 1
                        Values(line, control, channel) = CInt(Fields(index))
                        index += 1
                    Next
                Next
            Next
            Return 0
        End Function

        Public Function FindDest(ByVal destType As Integer, ByVal destId As Integer) As Integer
            DestNumber = 0
            Return If(destType = DestinationType, 0, 1)
        End Function

        ''' <summary>Positions the mixer on the volume control of the line of that type; 0 when found.</summary>
        Public Function GetGenericVolume(ByVal destType As Integer, ByVal lineType As Integer, ByRef left As Single, ByRef right As Single) As Integer
            If Not FindControl(destType, lineType, 0) Then Return 1
            left = CSng(GetControlValue(0) / 655.35)
            right = CSng(GetControlValue(1) / 655.35)
            Return 0
        End Function

        ''' <summary>Positions the mixer on the mute control of the line of that type and gives its value; 0 when found.</summary>
        Public Function GetGenericSelect(ByVal destType As Integer, ByVal lineType As Integer, ByRef value As Short) As Integer
            If Not FindControl(destType, lineType, 1) Then Return 1
            value = CShort(GetControlValue(0))
            Return 0
        End Function

        Private Function FindControl(ByVal destType As Integer, ByVal lineType As Integer, ByVal control As Short) As Boolean
            Dim line As Integer = Array.IndexOf(LineTypes, CShort(lineType))
            If destType <> DestinationType Or line < 0 Then Return False
            DestNumber = 0
            SourceNumber = CShort(line)
            ControlNumber = control
            Return True
        End Function

        Public Sub GetSourceInfo(ByRef lineType As Short, ByRef lineId As Short, ByRef channels As Short, ByRef controls As Short)
            lineType = LineTypes(SourceNumber)
            lineId = SourceNumber
            channels = 2
            controls = NControls
        End Sub

        Public Sub GetDestInfo(ByRef destType As Short, ByRef destId As Short, ByRef channels As Short, ByRef sources As Short)
            destType = DestinationType
            destId = DestNumber
            channels = 2
            sources = NSources
        End Sub

        Public Sub GetControlInfo(ByRef controlType As Short, ByRef flags As Short, ByRef channels As Short, ByRef controlId As Integer, ByRef steps As Integer)
            controlType = ControlTypes(ControlNumber)
            flags = 0
            channels = 2
            controlId = SourceNumber * NControls + ControlNumber
            steps = If(ControlNumber = 0, 65536, 2)
        End Sub
    End Class

End Namespace

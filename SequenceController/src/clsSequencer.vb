Imports System.IO
Imports System.Xml
Partial Public Class clsSequencer
  ''' <summary>
  ''' One-based phase number. Phase N is mPhases(N - 1), and phase 1 is the idle phase that Start
  ''' leaves. A value of 0 or below, or one past the array, stops all trigger checks and output
  ''' changes.
  ''' </summary>
  Private mPhaseNum As Integer = 1        'Index for current phase in Phases array.
  Private mPhaseTimer As Integer = 0      'Seconds timer for current phase.
  Private mCtrlrObj As B310CTRL.clsB310Controller      'Reference to the B310 control object.
  Private mPhases() As clsPhase           'Array of Phase objects.
  Private mOutputs() As clsOutputCtrl     'Array of control objects for driving output relays.
  ''' <summary>
  ''' Counted down by each tick's Increment and never restored, so the delay applies once per
  ''' object.
  ''' </summary>
  Private mInitDelay As Integer = 20      'Delay after power up before starting sequence.
  Private mSeqFile As String              'Config file last specified in constructor.
  'This constructor is used to build the sequence controller from a XML config file
  Public Sub New(ByVal CtrlrObj As B310CTRL.clsB310Controller, ByVal SeqCfgFile As String)
    'Define our B310 Controller class
    mCtrlrObj = CtrlrObj
    'This is our config file name. We must hang on to it, because "[Start]" is using it.
    ' Normally, this constructor is called when we want to start everything back up, after
    ' a power failure, so we want to know where we were, after we call the start method.
    ReadSeqConfig(SeqCfgFile)
    'If mPhases != Nothing (And outputs also), then the Sequence Control object and the XML config file is OK.
    If ((mOutputs Is Nothing) Or (mPhases Is Nothing)) Then
      ' The message is shown before the exception, so callers must still catch the exception.
      MsgBox("The file " & SeqCfgFile & " does not contain valid sequence controller definiton information.", , "Sequence Controller Configuration Utility")
      Throw (New System.ApplicationException("Invalid sequence configuration file."))
    End If
    'Now that mOutputs is defined, initialize the CtrlrObj field for all Output Devices.
    For I = 0 To UBound(mOutputs)
      ' Each output gets the same controller object that the loop tests use.
      mOutputs(I).Ctrlr = mCtrlrObj
    Next
  End Sub
  Public Sub PwrUpStart()
    'Find the smallest Abort phase number in the mPhases()
    Dim lAbortNum = UBound(mPhases) + 1
    ' Only mPhases(1) to mPhases(UBound - 1) are scanned, so the first and last phases are
    ' skipped. With fewer than three phases the loop does not run and the sequence lands on the
    ' last phase number.
    For I = 1 To UBound(mPhases) - 1
      If (mPhases(I).AbortPhase < lAbortNum) Then
        lAbortNum = mPhases(I).AbortPhase
      End If
    Next
    mPhaseNum = lAbortNum

  End Sub
  'This constructor is used as part of the Sequence Controller Configuration Utility.
  ' You can define the sequence phases as you see fit with the Configuration Utility
  ' program and then build a config file, which will automagically populate the
  ' Sequence Controller Configuration Utility scree. You can then actually save the
  ' Sequence Controller configuration file from the Configuration Utility.
  Public Sub New(ByVal NumPhases As Integer, ByVal NumDevices As Integer)
    ' A count of 0 gives an empty array with UBound -1, so the loops over it do not run.
    ReDim mOutputs(NumDevices - 1)
    For I = 0 To NumDevices - 1
      mOutputs(I) = New clsOutputCtrl
    Next

    ReDim mPhases(NumPhases - 1)
    For I = 0 To NumPhases - 1
      ' Each phase is sized to the output count so that its per-output modes line up with
      ' mOutputs.
      mPhases(I) = New clsPhase(NumDevices)
    Next
  End Sub
  'Return the current phase number that the sequence is running
  Public ReadOnly Property CurrentPhase() As Integer
    Get
      Return mPhaseNum
    End Get
  End Property
  'Return the current phase timer that the sequence is running
  Public ReadOnly Property CurrentPhaseTimer() As Integer
    Get
      Return mPhaseTimer
    End Get
  End Property
  'Return a reference to a specific clsOutputCtrl() object in the sequence controller.
  Default Public ReadOnly Property Output(ByVal Index As Integer) As clsOutputCtrl
    Get
      ' Index is from 1. An index out of range returns Nothing rather than throwing.
      If Index < 1 Then Return Nothing
      If Index > UBound(mOutputs) + 1 Then Return Nothing
      Return mOutputs(Index - 1)
    End Get
  End Property
  'Return a reference to a specific clsPhase() object in the sequence controller.
  Public ReadOnly Property Phase(ByVal Index As Integer) As clsPhase
    Get
      If Index < 1 Then Return Nothing
      If Index > UBound(mPhases) + 1 Then Return Nothing
      Return mPhases(Index - 1)
    End Get
  End Property
  Public Sub ReConfig(ByVal SeqCfgFile As String)
    'Delete past configured output and phase arrays.
    If mOutputs IsNot Nothing Then
      'release all the outputs and delete them.
      For I = 0 To UBound(mOutputs)
        ' Each output is released before it is dropped, with the same call the DEF mode uses.
        mOutputs(I).ReleaseOutput()
        mOutputs(I) = Nothing
      Next
      mOutputs = Nothing
    End If
    If mPhases IsNot Nothing Then
      'delete all the phases
      For I = 0 To UBound(mPhases)
        mPhases(I) = Nothing
      Next
      mPhases = Nothing
    End If
    'The defined outputs and phases are deleted, so recreate them.
    ReadSeqConfig(SeqCfgFile)
  End Sub
  'Start the sequence, by setting the current phase to the next phase.
  'This will cause the output control classes to start doing their thing.
  Public Sub Start()
    ' Any call made outside phase 1 is ignored, so a running sequence cannot be restarted here.
    If mPhaseNum = 1 Then
      mPhaseNum = mPhases(0).NextPhase
      mPhaseTimer = 0
      If mSeqFile <> "" Then
        WriteSeqConfig(mSeqFile)
      End If
    End If
  End Sub
  Public Sub ResetSeq()
    'reset sequence (without running)
    mPhaseNum = 1
  End Sub
  Public Sub Abort()
    ' mPhaseNum must be between 1 and the phase count here. The abort phase is timed from now.
    mPhaseNum = mPhases(mPhaseNum - 1).AbortPhase
    mPhaseTimer = 0
    If mSeqFile <> "" Then
      WriteSeqConfig(mSeqFile)
    End If
  End Sub
  ''' <summary>
  ''' Increment is in seconds and is added to the phase timer. Example: with Increment 2 and
  ''' PhaseTime 5, a TIME phase ends on the third tick, when the timer reads 6.
  ''' </summary>
  Public Sub TickNSecond(ByVal Increment As Integer)
    'This subroutine should be evoked by the program once every N secs,
    'where Increment is N, which is the time increment between calls.
    'When this subroutine is called, the following tasks need to be preformed:
    '  1) see if we need to switch phases
    '  2) if we are in a new phase, set the correct outputs true, false, or PWM
    '  3) Leave the PWM on/off to the HrdwCtrl class objects in the actual output
    '     device class module.
    '-------------------------------------------------------------------------------
    'If we are in initial startup, subtract from initial delay
    If mInitDelay > 0 Then
      ' During the delay neither the phase timer nor the outputs are touched. Example: with
      ' Increment 5, the first 4 ticks are used up here.
      mInitDelay -= Increment
      Return
    End If

    'Add time to Timer
    mPhaseTimer += Increment
    'check trigger to see if we need to increment phase number
    CheckPhaseTrigger()
    'now do the outputs
    SetPhaseOutputs()
  End Sub
  'Check the phase trigger to see if we need to increment the phase number.
  Private Sub CheckPhaseTrigger()
    Dim Lp As Integer
    Dim Sp As Single
    Dim sPhaseName As String
    Dim Val As Single, Chk As String
    Dim I As Integer
    Dim J As Integer
    ' Phase number on entry, kept to tell whether this call moved the sequence.
    I = mPhaseNum
    'If this is the last mPhase, then do nothing.
    If mPhaseNum <= 0 Then Return
    If mPhaseNum - 1 > UBound(mPhases) Then Return

    ' Trigger modes match without regard to case.
    Chk = UCase(mPhases(mPhaseNum - 1).TrigMode)
    Select Case Chk
      ' The phase holds here with the timer at 0 until Start moves it on.
      Case "START"
        mPhaseTimer = 0
      Case "TIME"
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        End If
        'Special case: AlarmLow on phase STERIL
        'This will abort sequence if WTH is below set-point
        sPhaseName = If(mPhaseNum >= 1 And mPhaseNum <= UBound(mPhases) + 1, UCase(mPhases(mPhaseNum - 1).Name), "")
        If sPhaseName = "STERIL" Then
          ' With no heater loop among loops 0 to 31, Lp stays -1 and the check is skipped.
          Lp = -1
          For J = 0 To 31
            If mCtrlrObj.Loops(J).LoopType = B310CTRL.clsB310Loop.LpType.Heater Then
              Lp = J
              Exit For
            End If
          Next
          If Lp >= 0 Then
            Sp = mPhases(mPhaseNum - 1).TrigValue
            Val = mCtrlrObj.Loops(Lp).CurrValue
            ' A reading is low when this phase's TrigValue is above the first heater loop's
            ' current value; any reading at or above it clears the count.
            If Sp > Val Then
              'increment error counter
              mPhases(mPhaseNum - 1).ErrorCount += 1
              'abort after 5 sec  of error
              If mPhases(mPhaseNum - 1).ErrorCount > 5 Then
                ' ErrorCount counts ticks, not seconds, so this fires on the sixth low tick in a
                ' row. While the value stays low the timer goes back to 0 on every tick, and the
                ' phase needs its full PhaseTime again once the value recovers.
                mPhaseTimer = 0
              End If
            Else
              'reset error counter
              mPhases(mPhaseNum - 1).ErrorCount = 0
            End If
          End If
        End If
      Case "CVG"
        Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
        ' A TrigLoop outside 0 to 31 means no loop to test, and the phase advances on its first
        ' tick. The same holds in every loop-based mode below.
        If Lp >= 0 And Lp < 32 Then
          ' Without a controller object the loop test never passes, so the phase waits here.
          If Not mCtrlrObj Is Nothing Then  'we have valid object
            'do the test
            Val = mCtrlrObj.Loops(Lp).CurrValue
            If Val >= mPhases(mPhaseNum - 1).TrigValue Then
              mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
              mPhaseTimer = 0
            End If
          End If
        Else
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        End If
      Case "CVL"
        Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
        If Lp >= 0 And Lp < 32 Then
          If Not mCtrlrObj Is Nothing Then  'we have valid object
            'do the test
            Val = mCtrlrObj.Loops(Lp).CurrValue
            If Val <= mPhases(mPhaseNum - 1).TrigValue Then
              mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
              mPhaseTimer = 0
            End If
          End If
        Else
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        End If
      Case "ERRG"
        Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
        If Lp >= 0 And Lp < 32 Then
          If Not mCtrlrObj Is Nothing Then  'we have valid object
            'do the test
            Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
            If Val >= mPhases(mPhaseNum - 1).TrigValue Then
              mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
              mPhaseTimer = 0
            End If
          End If
        Else
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        End If
      Case "ERRL"
        Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
        If Lp >= 0 And Lp < 32 Then
          If Not mCtrlrObj Is Nothing Then  'we have valid object
            'do the test
            Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
            If Val <= mPhases(mPhaseNum - 1).TrigValue Then
              mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
              mPhaseTimer = 0
            End If
          End If
        Else
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        End If
      Case "T_OR_CVG" 'time or cgv loop great value
        'first test time
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        Else
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).CurrValue
              If Val >= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_OR_CVL"  'time or cvl loop less value
        'first test time
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        Else
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).CurrValue
              If Val <= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_AND_CVG"  'time and cvg loop greater value
        'do the loop test and condition both
        'first test timer
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          'timer is true, now test loop.
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).CurrValue
              If Val >= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_AND_CVL"  'time and cvl loop less value
        'do the loop test and condition both
        'first test timer
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          'timer is true, now test loop.
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).CurrValue
              If Val <= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_OR_ERRL"
        'first test timer
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        Else
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
              If Val <= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_AND_ERRL"
        'first test timer
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
              If Val <= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_OR_ERRG" 'time or cgv loop great value
        'first test time
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
          mPhaseTimer = 0
        Else
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
              If Val >= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      Case "T_AND_ERRG"  'time and cvg loop greater value
        'do the loop test and condition both
        'first test timer
        If mPhaseTimer >= mPhases(mPhaseNum - 1).PhaseTime Then
          'timer is true, now test loop.
          Lp = mPhases(mPhaseNum - 1).TrigLoop  'loop to test
          If Lp >= 0 And Lp < 32 Then
            If Not mCtrlrObj Is Nothing Then  'we have valid object
              'do the test
              Val = mCtrlrObj.Loops(Lp).SetPoint - mCtrlrObj.Loops(Lp).CurrValue
              If Val >= mPhases(mPhaseNum - 1).TrigValue Then
                mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
                mPhaseTimer = 0
              End If
            End If
          Else
            mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
            mPhaseTimer = 0
          End If
        End If
      ' Any unlisted mode, including an empty one, advances on the first tick after the phase is
      ' entered.
      Case Else 'No other choices - do T_OR_NONE or any other name with NO action defined on this trigger.
        'Advance to next phase.
        mPhaseNum = mPhases(mPhaseNum - 1).NextPhase
        mPhaseTimer = 0
    End Select
    'The timer test is done with each case above, no need to check it separately, while in mPhases.
    If mPhaseNum <> I Then
      If mSeqFile <> "" Then
        WriteSeqConfig(mSeqFile)
      End If
    End If
  End Sub
  'For the current phase mode, set the output control classes for the proper trigger looking
  '  up from the mPhases() array
  Private Sub SetPhaseOutputs()
    If mPhaseNum <= 0 Then
      Return
    End If
    If mPhaseNum - 1 > UBound(mPhases) Then Return
    'check to see what our outputs should do with respect to the current phase number.
    For I = 0 To UBound(mOutputs)
      ' The phase's default property is indexed by output number from 1. A mode that matches no
      ' case leaves the output as it was.
      Dim CtlMode As String = UCase(mPhases(mPhaseNum - 1)(I + 1))
      Dim CtlPct As Single = mPhases(mPhaseNum - 1).OutPct(I + 1)
      Select Case CtlMode
        Case "OFF"
          mOutputs(I).Duty = 0
          mOutputs(I).OverrideOutput()
        Case "ON"
          ' Duty is the same unit as Period. Example: Period 10 at 50 percent gives 5. CInt rounds
          ' halves to even, so 25 percent gives 2, not 3.
          mOutputs(I).Duty = CInt(mOutputs(I).Period * CtlPct / 100)
          mOutputs(I).OverrideOutput()
        Case "CTRL"
          Dim Lp As Integer = mOutputs(I).CtrlLoop
          ' With no usable loop or controller, the output is forced to zero duty rather than left
          ' as it was.
          If Lp < 0 Or Lp >= 32 Then
            mOutputs(I).Duty = 0
          ElseIf (mCtrlrObj Is Nothing) Then
            mOutputs(I).Duty = 0
          Else
            ' On/off control. The output runs at its phase percentage while the loop is below
            ' CtrlSP, and at 0 otherwise.
            If mOutputs(I).CtrlSP > mCtrlrObj.Loops(Lp).CurrValue Then
              'we need Q control, so set duty to percent PWM
              mOutputs(I).Duty = CInt(mOutputs(I).Period * CtlPct / 100)
            Else
              mOutputs(I).Duty = 0  'no control
            End If
          End If
          mOutputs(I).OverrideOutput()  'Turn off manual override.
        Case "DEF"  'Defer to automatic control (i.e. set trig).
          mOutputs(I).ReleaseOutput()
      End Select
    Next
  End Sub

  'Read the sequence config file that WriteSeqConfig writes, and build the output and phase
  ' objects from it. A file that is not a sequence leaves mOutputs and mPhases Nothing.
  Private Sub ReadSeqConfig(ByVal SeqCfgFile As String)
    Dim XmlDoc As New XmlDocument
    Dim NumOut As Integer, np As Integer, sPh As String, sLoop As String
    Try
      XmlDoc.Load(SeqCfgFile)
      NumOut = CInt(GetXMLItem(XmlDoc, "OUTPUTLIST", "NumOutputs"))
      np = CInt(GetXMLItem(XmlDoc, "PHASELIST", "NumPhases"))
      ReDim mOutputs(NumOut - 1)
      For I = 0 To NumOut - 1
        sPh = "OUTPUTLIST/Output" & CType(I + 1, String)
        mOutputs(I) = New clsOutputCtrl
        With mOutputs(I)
          .Name = GetXMLItem(XmlDoc, sPh, "OutName")
          .OutMod = CInt(GetXMLItem(XmlDoc, sPh, "Module"))
          .OutDev = CInt(GetXMLItem(XmlDoc, sPh, "Device"))
          .CtrlLoop = CInt(GetXMLItem(XmlDoc, sPh, "CtrlLp"))
          .CtrlSP = CSng(GetXMLItem(XmlDoc, sPh, "CtrlSP"))
          .Period = CInt(GetXMLItem(XmlDoc, sPh, "Period"))
          .Ctrlr = mCtrlrObj
        End With
      Next
      ReDim mPhases(np - 1)
      For I = 0 To np - 1
        sPh = "PHASELIST/Phase" & CType(I + 1, String)
        mPhases(I) = New clsPhase(NumOut)
        With mPhases(I)
          .Name = GetXMLItem(XmlDoc, sPh, "PhaseName")
          .PhaseTime = CInt(GetXMLItem(XmlDoc, sPh, "PhaseTime"))
          ' The trigger loop is saved by name; it stays -1 for "None" or a name no loop has.
          sLoop = GetXMLItem(XmlDoc, sPh, "TriggerLoop")
          If Not mCtrlrObj Is Nothing And sLoop <> "None" Then
            For J = 0 To mCtrlrObj.NumLoops - 1
              If mCtrlrObj.Loops(J).LpName = sLoop Then
                .TrigLoop = J
                Exit For
              End If
            Next
          End If
          .TrigValue = CSng(GetXMLItem(XmlDoc, sPh, "TriggerValue"))
          .TrigMode = GetXMLItem(XmlDoc, sPh, "TriggerMode")
          .NextPhase = CInt(GetXMLItem(XmlDoc, sPh, "NextPhase"))
          .AbortPhase = CInt(GetXMLItem(XmlDoc, sPh, "AbortPhase"))
          For J = 1 To NumOut
            .OutMode(J) = GetXMLItem(XmlDoc, sPh & "/OutputPattern", "OutMode" & CType(J, String))
            .OutPct(J) = CSng(GetXMLItem(XmlDoc, sPh & "/OutputPattern", "OutPct" & CType(J, String)))
          Next
        End With
      Next
      mPhaseNum = CInt(GetXMLItem(XmlDoc, "STATUS", "CurrentPhase"))
      mSeqFile = SeqCfgFile
    Catch ex As Exception
      mOutputs = Nothing
      mPhases = Nothing
    End Try
  End Sub
  'Return the value of the XML item with key Key in section Section of the config document.
  Private Function GetXMLItem(ByVal XmlDoc As XmlDocument, ByVal Section As String, ByVal Key As String) As String
    Return XmlDoc.SelectSingleNode("/SEQUENCE_CONTROLLER_CONFIG/" & Section & "/item[@key='" & Key & "']/@value").Value
  End Function

  Public Sub WriteSeqConfig(ByVal SeqCfgFile As String)
    Dim sFolder As String, p As Integer, oldPtr As Integer
    Dim XmlWriter As System.Xml.XmlTextWriter
    'If output file directory does not exist, then create it
    If File.Exists(SeqCfgFile) = False Then
      'If directory not found, create it
      sFolder = ""
      ' Finds the last backslash, so the folder part is kept with its trailing separator. Example:
      ' "C:\Seq\cfg.xml" gives "C:\Seq\".
      p = InStr(SeqCfgFile, "\")
      oldPtr = 1
      Do While p > 0
        oldPtr = p
        p = InStr(oldPtr + 1, SeqCfgFile, "\")
      Loop
      sFolder = Left(SeqCfgFile, oldPtr)
      Directory.CreateDirectory(sFolder)
    End If
    'Create the writer
    Try
      ' The writer replaces any existing file. If it cannot be opened, a message is shown and
      ' nothing is saved, and the caller gets no exception.
      XmlWriter = New XmlTextWriter(SeqCfgFile, System.Text.Encoding.UTF8)
    Catch ex As Exception
      MsgBox(ex.ToString)
      Return
    End Try

    'initialize the writer with formatting and documents
    XmlWriter.Formatting = Formatting.Indented
    'write document header
    XmlWriter.WriteStartDocument()
    'write element header
    XmlWriter.WriteStartElement("SEQUENCE_CONTROLLER_CONFIG")

    'Write system config section - name, calibration date, etc
    WriteSysCfg(XmlWriter)

    'Write the output list configuration
    WriteOutputList(XmlWriter)

    'Write PhaseList Info section
    WritePhaseList(XmlWriter)

    'Write current phase the sequence started or ended ran on,
    WriteCurrPhase(XmlWriter)

    'write closing tags for elements and document
    XmlWriter.WriteEndElement()
    XmlWriter.WriteEndDocument()
    'Write whatever is in the buffer to the text stream and close the stream.
    'closes by writing everything that's in the buffer so you have to call 'close' at the end.
    XmlWriter.Close()
  End Sub
  'Add a XML key & value pair to the XML output.
  Private Sub AddXMLItem(ByVal writer As System.Xml.XmlTextWriter, _
      ByVal key As String, ByVal value As String)
    writer.WriteStartElement("item")
    writer.WriteAttributeString("key", key)
    writer.WriteAttributeString("value", value)
    writer.WriteEndElement()
  End Sub
  'Write the system configuration section
  Private Sub WriteSysCfg(ByVal writer As System.Xml.XmlTextWriter)
    writer.WriteStartElement("SYSCONFIG")
    writer.WriteComment("Sequence controller generated configuration file.")

    AddXMLItem(writer, "date", CType(Now(), String))
    AddXMLItem(writer, "version", "1.00")

    writer.WriteEndElement()
  End Sub
  Private Sub WriteOutputList(ByVal writer As System.Xml.XmlTextWriter)
    'writes the output device list to the file
    Dim NumOut As Integer = UBound(mOutputs) + 1  'Number of output devices in the array of objects
    writer.WriteStartElement("OUTPUTLIST")
    writer.WriteComment("List Output devices used by the sequence controller")
    writer.WriteComment("Number of outputs must be first")
    ' The count item precedes the device entries, as the comment written into the file requires.
    AddXMLItem(writer, "NumOutputs", CType(NumOut, String))

    For I = 0 To NumOut - 1
      WriteOutputDevice(writer, I)
    Next
    writer.WriteEndElement()
  End Sub
  Private Sub WriteOutputDevice(ByVal writer As System.Xml.XmlTextWriter, ByVal I As Integer)
    Dim p As clsOutputCtrl = mOutputs(I)
    ' Element names are numbered from 1: Output1, Output2 and so on.
    writer.WriteStartElement("Output" & CType(I + 1, String))
    AddXMLItem(writer, "OutName", p.Name)
    AddXMLItem(writer, "Module", CType(p.OutMod, String))
    AddXMLItem(writer, "Device", CType(p.OutDev, String))
    AddXMLItem(writer, "CtrlLp", CType(p.CtrlLoop, String))
    AddXMLItem(writer, "CtrlSP", CType(p.CtrlSP, String))
    AddXMLItem(writer, "Period", CType(p.Period, String))
    writer.WriteEndElement()
  End Sub
  'Write the phase "modes" to the file
  Private Sub WritePhaseList(ByVal writer As System.Xml.XmlTextWriter)
    Dim np As Integer = UBound(mPhases) + 1  'Number of Phases in the array of objects
    writer.WriteStartElement("PHASELIST")
    writer.WriteComment("List each phase defined for the sequence controller")
    writer.WriteComment("Number of phase must be first")
    AddXMLItem(writer, "NumPhases", CType(np, String))
    For I = 0 To np - 1
      WritePhaseInfo(writer, I)
    Next
    writer.WriteEndElement()  'del PhaseList section
  End Sub
  Private Sub WritePhaseInfo(ByVal writer As System.Xml.XmlTextWriter, ByVal I As Integer)
    Dim sLoopName As String = "None"
    Dim pPhase As clsPhase = mPhases(I)
    writer.WriteStartElement("Phase" & CType(I + 1, String))
    AddXMLItem(writer, "PhaseName", pPhase.Name)    'read name
    AddXMLItem(writer, "PhaseTime", CType(pPhase.PhaseTime, String))    'read time for time delay
    ' The trigger loop is saved by name, not by index. It is "None" when the index is outside 0 to
    ' 31 or there is no controller.
    If pPhase.TrigLoop >= 0 And pPhase.TrigLoop < 32 Then
      If Not mCtrlrObj Is Nothing Then
        sLoopName = mCtrlrObj.Loops(pPhase.TrigLoop).LpName
      End If
    End If
    AddXMLItem(writer, "TriggerLoop", sLoopName)    'read name of loop to watch for next phase start.
    AddXMLItem(writer, "TriggerValue", CType(pPhase.TrigValue, String))  'read value to watch for to start next phase.
    AddXMLItem(writer, "TriggerMode", CType(pPhase.TrigMode, String))    'read type of trigger
    AddXMLItem(writer, "NextPhase", CType(pPhase.NextPhase, String))     'read next phase number
    AddXMLItem(writer, "AbortPhase", CType(pPhase.AbortPhase, String))   'read abort phase number
    WriteOutputPattern(writer, pPhase)
    writer.WriteEndElement()
  End Sub
  Private Sub WriteOutputPattern(ByVal writer As System.Xml.XmlTextWriter, ByVal ph As clsPhase)
    writer.WriteStartElement("OutputPattern")          'write start of output pattern section
    ' One OutMode and OutPct pair is written per output in mOutputs, so every phase must hold at
    ' least that many entries.
    For I = 1 To UBound(mOutputs) + 1
      AddXMLItem(writer, "OutMode" & CType(I, String), ph(I))
      AddXMLItem(writer, "OutPct" & CType(I, String), CType(ph.OutPct(I), String))
    Next
    writer.WriteEndElement() 'stop output pattern
  End Sub
  'Write the "current" phase to the status element
  Private Sub WriteCurrPhase(ByVal writer As System.Xml.XmlTextWriter)
    writer.WriteStartElement("STATUS")
    writer.WriteComment("Storage for current phase number.")
    AddXMLItem(writer, "CurrentPhase", CType(mPhaseNum, String))
    writer.WriteEndElement()
  End Sub
  'This returns a REFERENCE to the clsphase object for the phase matching Name,
  ' so leave NAME alone or the Object will not be matched.
  Public Function GetPhaseByName(ByVal Name As String) As clsPhase
    GetPhaseByName = Nothing
    For I = 0 To UBound(mPhases)
      ' The first match wins if names repeat. Nothing is returned when no name matches.
      If mPhases(I).Name = Name Then
        GetPhaseByName = mPhases(I)
        Exit For
      End If
    Next
  End Function
  'This returns a reference to the clsOutputCtrl for the output with name = Name
  Public Function GetOutDevByName(ByVal Name As String) As clsOutputCtrl
    GetOutDevByName = Nothing
    For I = 0 To UBound(mOutputs)
      If mOutputs(I).Name = Name Then
        GetOutDevByName = mOutputs(I)
        Exit For
      End If
    Next

  End Function
  'This function should be used when we want to exit the B310ControlUtil program, so make
  ' sure we END the maint mode (so that the valves are no longer forced open).
  Public Sub CancelMaintMode()
    For I = 0 To UBound(mOutputs)
      mOutputs(I).MaintMode = 0
    Next
  End Sub
  Public Function IsMaintMode() As Boolean
    For I = 0 To UBound(mOutputs)
      ' Any output with MaintMode above 0 counts as maintenance mode.
      If mOutputs(I).MaintMode > 0 Then Return True
    Next
    Return False
  End Function
  'This function will add new phases and outputs if the array of phase and output
  'objects are too small to add the devices and phases in the XML file.
  'In addition, it adds the new phase objects to the OLD phase objects, so that
  'in the actual program, the existing configuration is NOT lost.
  'NOTE: The ONLY purpose of this function is to add devices/phase to regions greater than
  '  array bounds.
  Public Sub AddOutputs(ByVal LastDevNum As Integer)
    Dim numDevs = UBound(mOutputs) + 1

    ' The arrays only grow. A count at or below the current size changes nothing, and existing
    ' outputs are kept.
    If LastDevNum > numDevs Then
      ReDim Preserve mOutputs(LastDevNum - 1)
      For I = numDevs To LastDevNum - 1
        mOutputs(I) = New clsOutputCtrl
      Next

      'Resize each phase object's output and timer arrays
      For I = 0 To UBound(mPhases)
        ' Every phase is resized as well, so phase output indexes stay in range for the new
        ' outputs.
        mPhases(I).AddOutputs(LastDevNum)
      Next
    End If
  End Sub
  Public Sub AddPhases(ByVal LastPhaseNum As Integer)
    Dim numph = UBound(mPhases) + 1
    If LastPhaseNum > numph Then
      ReDim Preserve mPhases(LastPhaseNum - 1)
      For I = numph To LastPhaseNum - 1
        ' New phases take the current output count.
        mPhases(I) = New clsPhase(UBound(mOutputs) + 1)
      Next
    End If
  End Sub
  Public ReadOnly Property GetNumOutputs() As Integer
    Get
      Return (UBound(mOutputs) + 1)
    End Get
  End Property
  Public ReadOnly Property GetNumPhases() As Integer
    Get
      Return (UBound(mPhases) + 1)
    End Get
  End Property


End Class

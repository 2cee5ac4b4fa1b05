' Holds one phase of a sequence: its timing and trigger settings, the phases to go to next or on
' abort, and a mode string and percentage for each output. Callers number outputs from 1, and they
' are kept in two parallel zero-based arrays that New sizes and AddOutputs can only grow. Both
' fill new slots with "Def" and 0. Indexed reads outside the arrays return defaults, and writes
' outside them are dropped without error.
Option Strict On
Option Explicit On

Public Class clsPhase
  Dim mName As String
  Dim mPhaseTime As Integer
  Dim mTrigLoop As Integer
  Dim mTrigValue As Single
  Dim mTrigMode As String
  Dim mNextPhase As Integer
  Dim mAbortPhase As Integer
  Dim mOutModes() As String
  Dim mOutPcts() As Single
  Dim mErrCount As Integer

  '******************************************
  Property Name() As String
    Get
      Name = mName
    End Get
    Set(ByVal Value As String)
      mName = Value
    End Set
  End Property

  '******************************************
  Property PhaseTime() As Integer
    Get
      PhaseTime = mPhaseTime
    End Get
    Set(ByVal Value As Integer)
      mPhaseTime = Value
    End Set
  End Property

  '******************************************
  Property TrigLoop() As Integer
    Get
      TrigLoop = mTrigLoop
    End Get
    Set(ByVal Value As Integer)
      mTrigLoop = Value
    End Set
  End Property

  '******************************************
  Property TrigValue() As Single
    Get
      TrigValue = mTrigValue
    End Get
    Set(ByVal Value As Single)
      mTrigValue = Value
    End Set
  End Property

  '******************************************
  Property NextPhase() As Integer
    Get
      NextPhase = mNextPhase
    End Get
    Set(ByVal Value As Integer)
      mNextPhase = Value
    End Set
  End Property

  '******************************************
  Property AbortPhase() As Integer
    Get
      AbortPhase = mAbortPhase
    End Get
    Set(ByVal Value As Integer)
      mAbortPhase = Value
    End Set
  End Property

  '******************************************
  Property TrigMode() As String
    Get
      TrigMode = mTrigMode
    End Get
    Set(ByVal Value As String)
      mTrigMode = Value
    End Set
  End Property

  '******************************************
  Default Property OutMode(ByVal Index As Integer) As String
    Get
      ' Because this is the default property, phase(3) reads OutMode(3), which maps to
      ' mOutModes(2); an index of 0 or one past the end is caught and reads as "No Output".
      Try
        OutMode = mOutModes(Index - 1)
      Catch ex As Exception
        OutMode = "No Output"
      End Try
    End Get
    Set(ByVal Value As String)
      ' An out-of-range index makes the write vanish silently, so callers must call AddOutputs
      ' before writing to a new output number.
      Try
        mOutModes(Index - 1) = Value
      Catch ex As Exception
      End Try
    End Set
  End Property

  '******************************************
  Property OutPct(ByVal Index As Integer) As Single
    Get
      Try
        OutPct = mOutPcts(Index - 1)
      Catch ex As Exception
        ' Out-of-range reads give 0, the same value a newly added output holds.
        OutPct = 0.0#
      End Try
    End Get
    Set(ByVal Value As Single)
      Try
        mOutPcts(Index - 1) = Value
      Catch ex As Exception
      End Try
    End Set
  End Property

  '******************************************
  Property ErrorCount() As Integer
    Get
      ErrorCount = mErrCount
    End Get
    Set(ByVal Value As Integer)
      mErrCount = Value
    End Set
  End Property

  '******************************************
  Public Sub New(ByVal NumOutputs As Integer)
    mName = ""
    mPhaseTime = -1
    mTrigLoop = -1
    mTrigValue = 0.0#
    mTrigMode = ""
    mNextPhase = 0
    mAbortPhase = 0
    mErrCount = 0

    ' A NumOutputs of 0 gives an upper bound of -1, which is an empty array, so every indexed read
    ' falls back to its default.
    ReDim mOutModes(NumOutputs - 1)
    ReDim mOutPcts(NumOutputs - 1)

    Dim nx As Integer
    For nx = 0 To NumOutputs - 1
      mOutModes(nx) = "Def"
      mOutPcts(nx) = 0.0#
    Next
  End Sub

  '******************************************
  Public Sub AddOutputs(ByVal LastOutNum As Integer)
    Dim OldCount As Integer
    ' UBound plus one is the current slot count, for example 4 for arrays sized by New(4); an
    ' empty array gives 0.
    OldCount = UBound(mOutModes) + 1

    ' The arrays never shrink: with 4 slots, AddOutputs(3) or AddOutputs(4) changes nothing.
    If LastOutNum <= OldCount Then Exit Sub

    ' Preserve keeps the existing entries; AddOutputs(6) on 4 slots keeps indices 0 to 3, and the
    ' loop below fills 4 and 5 with "Def" and 0.
    ReDim Preserve mOutModes(LastOutNum - 1)
    ReDim Preserve mOutPcts(LastOutNum - 1)

    Dim nx As Integer
    For nx = OldCount To LastOutNum - 1
      mOutModes(nx) = "Def"
      mOutPcts(nx) = 0.0#
    Next
  End Sub
End Class

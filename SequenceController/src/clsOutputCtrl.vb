' Holds the settings for one sequence output and drives its pulse-width output on a hardware
' module. The module is looked up from the controller by OutMod, and OutDev selects the channel on
' that module. OverrideOutput pushes the stored Period and Duty to the hardware, and ReleaseOutput
' hands the channel back; each records the result in OutState. MaintMode takes priority over both:
' while it is nonzero those two calls do nothing, and setting it to 1 or 2 forces the channel
' fully off or fully on at once. Ctrlr, OutMod and OutDev must all be set before any call can
' reach the hardware.
Option Strict On
Option Explicit On

''' <summary>
''' MaintMode values: OFF leaves the output to the sequence, AUTO forces it off, ON forces it on.
''' </summary>
Public Enum MODEDEFS
  OFF = 0
  AUTO = 1
  [ON] = 2
End Enum

Public Class clsOutputCtrl
  ''' <summary>
  ''' Owning controller; while it is Nothing, the release and override calls still change OutState
  ''' but make no hardware call.
  ''' </summary>
  Dim moCtrlr As B310CTRL.clsB310Controller
  Dim mName As String
  Dim mCtrlLoop As Integer
  Dim mCtrlSP As Single
  ''' <summary>
  ''' Module index into the controller's HdwModules, with mOutDev as the channel on it; the -1 set
  ''' by New marks either one as unassigned and blocks every hardware call.
  ''' </summary>
  Dim mOutMod As Integer
  Dim mOutDev As Integer
  Dim mCtrlMode As String
  Dim mCurrPhase As Integer
  ''' <summary>
  ''' Holds "Def" after a release and "Ovr" after an override; MaintMode changes leave it untouched.
  ''' </summary>
  Dim mCurrOutState As String
  Dim mPeriod As Integer
  Dim mDuty As Integer
  Dim mMaintMode As Integer

  '******************************************
  Sub ReleaseOutput()
    ' Maintenance mode owns the channel, so the sequence cannot release it, and this early return
    ' also leaves OutState as it was.
    If mMaintMode <> 0 Then Exit Sub
    If mOutMod < 0 Then Exit Sub
    If mOutDev < 0 Then Exit Sub
    mCurrOutState = "Def"

    ' OutState has already been updated even if no controller or module is found, so it reflects
    ' the request rather than a confirmed hardware change.
    If (moCtrlr Is Nothing) = False Then
      Dim oMod As B310CTRL.clsB310HdwModule
      oMod = moCtrlr.HdwModules(mOutMod)

      If (oMod Is Nothing) = False Then
        oMod.ReleaseSPWM(mOutDev)
      End If
    End If
  End Sub

  '******************************************
  Sub OverrideOutput()
    If mMaintMode <> 0 Then Exit Sub

    If mOutMod < 0 Then Exit Sub
    If mOutDev < 0 Then Exit Sub
    mCurrOutState = "Ovr"

    If (moCtrlr Is Nothing) = False Then
      Dim oMod As B310CTRL.clsB310HdwModule
      oMod = moCtrlr.HdwModules(mOutMod)

      If (oMod Is Nothing) = False Then
        ' Sends whatever Period and Duty were last stored; for example, Period 10000 and Duty 2500
        ' sends (OutDev, 10000, 2500).
        oMod.OverrideSPWM(mOutDev, mPeriod, mDuty)
      End If
    End If
  End Sub

  '******************************************
  Public Sub New()
    mMaintMode = 0
    mOutMod = -1
    mCtrlLoop = -1
    mOutDev = -1
    mCtrlMode = "Def"
    mCurrPhase = 1
    mCurrOutState = "Def"
    ' The default period is 10000 with duty 0, so an override made before any Duty write drives
    ' the channel with zero duty.
    mPeriod = 10000
    mDuty = 0
    moCtrlr = Nothing
  End Sub

  '******************************************
  Property Ctrlr() As B310CTRL.clsB310Controller
    Get
      Ctrlr = moCtrlr
    End Get
    Set(ByVal Value As B310CTRL.clsB310Controller)
      moCtrlr = Value
    End Set
  End Property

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
  Property CtrlLoop() As Integer
    Get
      CtrlLoop = mCtrlLoop
    End Get
    Set(ByVal Value As Integer)
      mCtrlLoop = Value
    End Set
  End Property

  '******************************************
  Property OutMod() As Integer
    Get
      OutMod = mOutMod
    End Get
    Set(ByVal Value As Integer)
      mOutMod = Value
    End Set
  End Property

  '******************************************
  Property OutDev() As Integer
    Get
      OutDev = mOutDev
    End Get
    Set(ByVal Value As Integer)
      mOutDev = Value
    End Set
  End Property

  '******************************************
  Property CtrlMode() As String
    Get
      CtrlMode = mCtrlMode
    End Get
    Set(ByVal Value As String)
      mCtrlMode = Value
    End Set
  End Property

  '******************************************
  Property CtrlSP() As Single
    Get
      CtrlSP = mCtrlSP
    End Get
    Set(ByVal Value As Single)
      mCtrlSP = Value
    End Set
  End Property

  '******************************************
  Property Period() As Integer
    Get
      Period = mPeriod
    End Get
    Set(ByVal Value As Integer)
      mPeriod = Value
    End Set
  End Property

  '******************************************
  Property MaintMode() As Integer
    Get
      MaintMode = mMaintMode
    End Get
    Set(ByVal Value As Integer)
      ' The value is stored before the hardware is touched, so sequence calls are blocked even
      ' when no module is reachable. A value of 0 makes no hardware call, so the channel keeps its
      ' forced level until the next ReleaseOutput or OverrideOutput. Any value other than 0, 1 or
      ' 2 blocks sequence calls without touching the hardware.
      mMaintMode = Value

      If mMaintMode = 1 Then
        ' Turn off output
        If mOutMod >= 0 And mOutDev >= 0 Then
          If (moCtrlr Is Nothing) = False Then
            Dim oHdwMod As B310CTRL.clsB310HdwModule
            oHdwMod = moCtrlr.HdwModules(mOutMod)
            If (oHdwMod Is Nothing) = False Then
              ' A duty of 0 against the current period forces the channel off.
              oHdwMod.OverrideSPWM(mOutDev, mPeriod, 0)
            End If
          End If
        End If
      ElseIf mMaintMode = 2 Then
        ' Turn on output
        If mOutMod >= 0 And mOutDev >= 0 Then
          If (moCtrlr Is Nothing) = False Then
            Dim oHdwMod As B310CTRL.clsB310HdwModule
            oHdwMod = moCtrlr.HdwModules(mOutMod)
            If (oHdwMod Is Nothing) = False Then
              ' A duty equal to the period, such as 10000 of 10000, forces the channel fully on.
              oHdwMod.OverrideSPWM(mOutDev, mPeriod, mPeriod)
            End If
          End If
        End If
      End If
    End Set
  End Property

  '******************************************
  Friend Property Duty() As Integer
    Get
      Duty = mDuty
    End Get
    Set(ByVal Value As Integer)
      ' The value is only stored here and reaches the hardware at the next OverrideOutput.
      mDuty = Value
    End Set
  End Property

  '******************************************
  Friend Property CurrentPhase() As Integer
    Get
      CurrentPhase = mCurrPhase
    End Get
    Set(ByVal Value As Integer)
      mCurrPhase = Value
    End Set
  End Property

  '******************************************
  Friend ReadOnly Property OutState() As String
    Get
      OutState = mCurrOutState
    End Get
  End Property

End Class

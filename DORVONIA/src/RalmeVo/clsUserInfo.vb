Namespace RalmeVo
Public Class clsUserInfo

	Public Enum UserType
		Admin = PL_ADMIN
		Supervisor = PL_SUPV
		[Operator] = PL_OPER
	End Enum

	Private m_Name As String
	Private m_PW As String
	Private m_PL As Integer
	Private m_Def As Boolean

	''' <summary>
	''' Def marks a user that WriteSecurityFile leaves out of the file.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal PW As String, ByVal PL As Integer, ByVal Def As Boolean)

		m_Name = Name
		m_PW = PW
		m_PL = PL
		m_Def = Def

	End Sub

	''' <summary>
	''' Decodes a 64-byte record. The name comes from bytes 0 to 31 and the password from bytes 32
	''' to 47, each read until a byte of 128 and shifted down by 128. The level comes from byte 48.
	''' For example, bytes 193, 194, 128 give the name AB.
	''' </summary>
	Public Sub New(ByVal bBuff() As Byte)
		Dim iTemp As Integer = 0
		Dim sTemp As String = ""
		Dim sPW As String = ""
		'parse name
		Do While iTemp < 32 And Not (bBuff(iTemp) = 128)
			sTemp = sTemp + Chr(bBuff(iTemp) - 128)
			iTemp = iTemp + 1
		Loop

		m_Name = sTemp

		'parse password
		iTemp = 32
		Do While iTemp < 48 And Not (bBuff(iTemp) = 128)
			sPW = sPW + Chr(bBuff(iTemp) - 128)
			iTemp = iTemp + 1
		Loop

		m_PW = sPW
		m_PL = bBuff(48) - 128

		m_Def = False

	End Sub

	''' <summary>
	''' Names longer than 32 characters and passwords longer than 16 are cut off. The level must lie
	''' between -128 and 127 or the conversion to Byte overflows; level 2 is stored as 130.
	''' </summary>
	Public Function FillBuff() As Byte()
		Dim bBuff(63) As Byte
		Dim i As Integer = 0
		'this function fills a 64 byte buffer that contains the
		'UserName, Password, and Privilege level. Unused bytes hold 128,
		'the password starts at byte 32 and the privilege level is coded in byte 48.

		For i = 0 To 63
			bBuff(i) = 128
		Next i


		For i = 0 To Math.Min(Len(m_Name), 32) - 1
			bBuff(i) = Asc(Mid(m_Name, i + 1, 1)) + 128
		Next i

		For i = 0 To Math.Min(Len(m_PW), 16) - 1
			bBuff(i + 32) = Asc(Mid(m_PW, i + 1, 1)) + 128
		Next i

		bBuff(48) = m_PL + 128

		Return bBuff

	End Function

	Public Property UserName() As String
		Get
			Return m_Name
		End Get
		Set(ByVal nVal As String)
			m_Name = nVal
		End Set
	End Property

	Public Property Password() As String
		Get
			Return m_PW
		End Get
		Set(ByVal nVal As String)
			m_PW = nVal
		End Set
	End Property

	Public Property PrivilegeLevel() As Integer
		Get
			Return m_PL
		End Get
		Set(ByVal nVal As Integer)
			m_PL = nVal
		End Set
	End Property

	Public Property DefUser() As Boolean
		Get
			Return m_Def
		End Get
		Set(ByVal Value As Boolean)
			m_Def = Value
		End Set
	End Property

End Class
End Namespace

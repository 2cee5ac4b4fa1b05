Namespace RalmeVo
Public Class clsSecurity

	''' <summary>
	''' Users keyed by upper-case name. Collection.Item raises an error for a missing key, so each
	''' lookup below sits in a Try that turns the error into Nothing.
	''' </summary>
	Private m_Users As New Collection
	Private m_CurrentUser As clsUserInfo
	Private m_File As String = "D:\Active\SecurityInfo.dat"
	Private m_BkFile As String = "D:\Active\SecurityInfo.bak"
	''' <summary>
	''' While False, WriteSecurityFile returns at once, so any change stays in memory only.
	''' </summary>
	Private m_Enabled As Boolean

	''' <summary>
	''' If the security file exists, users are loaded, nobody is logged on and security is enabled.
	''' If it does not, an in-memory Admin user with level 0 is created and logged on, and security
	''' stays disabled. In both cases a Service user is added when none was loaded.
	''' </summary>
	Public Sub New()

		If System.IO.File.Exists(m_File) Then
			Call ReadSecurityFile(m_File)
			m_CurrentUser = Nothing
			m_Enabled = True
		Else
			Dim newUser As New clsUserInfo("Admin", "ADMIN", 0, False)
			m_Users.Add(newUser, "ADMIN")
			m_CurrentUser = newUser
			m_Enabled = False
		End If

		Dim newSrv As clsUserInfo = GetUserByName("Service")
		If newSrv Is Nothing Then
			newSrv = New clsUserInfo("Service", "<service-password>", 0, False)
			m_Users.Add(newSrv, "SERVICE")
		End If

	End Sub

	''' <summary>
	''' Reads 64-byte records until a read returns fewer bytes, so a trailing partial record is
	''' dropped. Any exception, such as Add rejecting a duplicate name key, is absorbed and ends
	''' reading with the users added so far.
	''' </summary>
	Private Sub ReadSecurityFile(ByVal FilePath As String)
		Dim bBuff(63) As Byte
		Dim iRead As Integer

		Try
			Using nextStream As IO.FileStream = IO.File.Open(FilePath, IO.FileMode.Open)
			Do
				iRead = nextStream.Read(bBuff, 0, 64)
				If iRead = 64 Then
					Dim newUser As New clsUserInfo(bBuff)
					m_Users.Add(newUser, Microsoft.VisualBasic.UCase(newUser.UserName))
				End If
			Loop While iRead = 64
			End Using
		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Rewrites the whole file from the collection in collection order, skipping users flagged
	''' DefUser. Each record is 64 bytes, so three saved users give a 192-byte file.
	''' </summary>
	Public Sub WriteSecurityFile()
		Dim oUser As clsUserInfo
		Dim nextStream As IO.FileStream

		If Not m_Enabled Then Exit Sub
		If System.IO.File.Exists(m_File) Then System.IO.File.Delete(m_File)

		nextStream = IO.File.Create(m_File)
		For Each oUser In m_Users
			If Not oUser.DefUser Then
				nextStream.Write(oUser.FillBuff, 0, 64)
			End If
		Next
		nextStream.Close()

	End Sub

	Public Sub AddUser(ByVal Name As String, ByVal PW As String, ByVal PL As Integer)
		Dim newUser As clsUserInfo

		' The Service account cannot be created or changed through this method.
		If Microsoft.VisualBasic.UCase(Name) = "SERVICE" Then Exit Sub

		Try
			newUser = m_Users.Item(Microsoft.VisualBasic.UCase(Name))
		Catch ex As Exception
			newUser = Nothing
		End Try

		If newUser Is Nothing Then
			' A new user is stored under the upper-cased name. An existing user keeps its stored
			' name and only gets the new password and level.
			newUser = New clsUserInfo(Microsoft.VisualBasic.UCase(Name), PW, PL, False)
			m_Users.Add(newUser, Microsoft.VisualBasic.UCase(Name))
		Else
			newUser.Password = PW
			newUser.PrivilegeLevel = PL
			newUser.DefUser = False
		End If
		Call WriteSecurityFile()

	End Sub

	Public Sub RemoveUser(ByVal Name As String)
		Dim newUser As clsUserInfo

		If Microsoft.VisualBasic.UCase(Name) = "SERVICE" Then Exit Sub

		Try
			newUser = m_Users.Item(Microsoft.VisualBasic.UCase(Name))
		Catch ex As Exception
			newUser = Nothing
		End Try

		If newUser Is Nothing Then
			Exit Sub
		End If

		m_Users.Remove(Microsoft.VisualBasic.UCase(Name))
		Call WriteSecurityFile()

	End Sub

	Public ReadOnly Property CurrentUser() As clsUserInfo
		Get
			Return m_CurrentUser
		End Get
	End Property

	''' <summary>
	''' The current user is cleared first, so a failed attempt leaves nobody logged on. The name is
	''' matched in upper case, but the password comparison is case-sensitive.
	''' </summary>
	Public Function Logon(ByVal User As String, ByVal PW As String) As clsUserInfo
		m_CurrentUser = Nothing
		Try
			Dim theUser As clsUserInfo = m_Users.Item(Microsoft.VisualBasic.UCase(User))
			If theUser IsNot Nothing Then
				If PW = theUser.Password Then
					m_CurrentUser = theUser
				End If
			End If
		Catch ex As Exception
		End Try

		Return m_CurrentUser

	End Function

	Public Sub LogOff()
		m_CurrentUser = Nothing
	End Sub

	Public Sub ChangePermissionLevel(ByVal User As String, ByVal PL As Integer)
		Dim theUser As clsUserInfo
		Try
			theUser = m_Users.Item(Microsoft.VisualBasic.UCase(User))
		Catch ex As Exception
			theUser = Nothing
		End Try

		If theUser IsNot Nothing Then
			theUser.PrivilegeLevel = PL
			Call WriteSecurityFile()
		End If

	End Sub

	Public Function GetUserByName(ByVal Name As String) As clsUserInfo
		Dim theUser As clsUserInfo = Nothing

		Try
			theUser = m_Users.Item(Microsoft.VisualBasic.UCase(Name))
		Catch ex As Exception
			theUser = Nothing
		End Try

		Return theUser

	End Function

	Public Property Enabled() As Boolean
		Get
			Return m_Enabled

		End Get
		Set(ByVal nVal As Boolean)
			' Only a logged-on user with level 0 may switch security on or off.
			If m_CurrentUser.PrivilegeLevel <> 0 Then Exit Property

			If nVal = True And m_Enabled = False Then
				' Set before any write, because WriteSecurityFile does nothing while disabled.
				m_Enabled = True
				' A backup left by an earlier disable is restored and reloaded into a fresh
				' collection. Service is added if missing, and the file is then rewritten.
				If IO.File.Exists(m_BkFile) Then
					IO.File.Copy(m_BkFile, m_File, True)
					Call IO.File.Delete(m_BkFile)
					m_Users = Nothing
					m_Users = New Collection
					Call ReadSecurityFile(m_File)
					Dim newSrv As clsUserInfo = GetUserByName("Service")
					If newSrv Is Nothing Then
						newSrv = New clsUserInfo("Service", "<service-password>", 0, False)
						m_Users.Add(newSrv, "SERVICE")
					End If
					WriteSecurityFile()
				Else
					WriteSecurityFile()
				End If

			ElseIf m_Enabled = True And nVal = False Then
				' Disabling moves the file to the backup path. The next construction therefore
				' finds no file and starts disabled with only Admin and Service.
				If IO.File.Exists(m_File) Then
					IO.File.Copy(m_File, m_BkFile, True)
					Call IO.File.Delete(m_File)
				End If
			End If

			m_Enabled = nVal

		End Set
	End Property

	Public ReadOnly Property Users() As Collection
		Get
			Return m_Users

		End Get
	End Property
End Class
End Namespace

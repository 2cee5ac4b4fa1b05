' Looks up localized strings through a file-based ResourceManager that is rebuilt each time
' Language is set, so Language must be set before Rs is called.
Imports System.Resources

Namespace RalmeVo
Public Class clsResMgr

    Private rm As ResourceManager
    Public Enum Lang
        English = 0
        German = 1
        French = 2
        Spanish = 3
        Italian = 4
    End Enum
    Private meLang As clsResMgr.Lang
    Public Function Rs(ByVal Name As String) As String
        Try
            ' If Language was never set, rm is Nothing; the exception is caught below, shown in a
            ' message box, and an empty string is returned.
            Return rm.GetString(Name)
        Catch ex As Exception
            MsgBox("Error in Get Resource String " & ex.ToString)
            Return ""
        End Try
    End Function

    Public Property Language() As clsResMgr.Lang
        Get
            Return meLang
        End Get
        Set(ByVal Value As clsResMgr.Lang)
            ' The stored value and the chosen resource set can differ, because Italian and other
            ' values still load English.
            meLang = Value
            rm = Nothing
            If Value = Lang.English Then
                rm = ResourceManager.CreateFileBasedResourceManager( _
                "C:\DORVONIA\BF310Eng", _
                ".", _
                Nothing)

            ElseIf Value = Lang.French Then
                rm = ResourceManager.CreateFileBasedResourceManager( _
                "C:\DORVONIA\BF310Fre", _
                ".", _
                Nothing)
            ElseIf Value = Lang.German Then
                rm = ResourceManager.CreateFileBasedResourceManager( _
                "C:\DORVONIA\BF310Ger", _
                ".", _
                Nothing)
            ElseIf Value = Lang.Spanish Then
                rm = ResourceManager.CreateFileBasedResourceManager( _
                "C:\DORVONIA\BF310Spa", _
                ".", _
                Nothing)
            Else
                ' Italian, and any value outside the enum, falls back to the English resource set.
                rm = ResourceManager.CreateFileBasedResourceManager( _
                "C:\DORVONIA\BF310Eng", _
                ".", _
                Nothing)
            End If

        End Set
    End Property

End Class
End Namespace

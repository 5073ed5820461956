' Exposes to COM a class that reads, writes and deletes string values in a fixed subtree of
' HKEY_LOCAL_MACHINE, and lists files from the Background and Languages folders beside the loaded
' assembly. Every registry method builds its key path by appending Path to the same base, and each
' opens the shared regVersion field and closes it again before returning. Write and delete methods
' return an empty string on success and the exception message on failure. The two listing methods
' return comma-separated names and show a message box if enumeration fails.
Imports System.Xml
Imports System.Reflection
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.IO


''' <summary>
''' COM clients find the class, its interface and its events by these three GUIDs, so changing them
''' breaks clients registered against the old ones.
''' </summary>
<ComClass(functions.ClassId, functions.InterfaceId, functions.EventsId)> _
Public Class functions

#Region "COM GUIDs"
    Public Const ClassId As String = "6C00BAE8-BA75-47FD-ACA7-107F66F3A62D"
    Public Const InterfaceId As String = "C1803C29-22D1-4C97-9E84-0AF08FC2CAF3"
    Public Const EventsId As String = "C6BC2004-0BD2-4F1C-BB52-5F92E97DBBA9"
#End Region

    'Interface Functions
    Dim regVersion As RegistryKey

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function SetRegValue(ByVal Path As String, ByVal Key As String, ByVal Value As String) As String
        Try
            SetRegValue = ""
            ' Opening with write access first lets an existing key be reused. CreateSubKey then
            ' builds the key and any missing parents under the base path.
            regVersion = Registry.LocalMachine.OpenSubKey("SOFTWARE\garnevo\Webmedia\" & Path, True)
            If regVersion Is Nothing Then
                regVersion = Registry.LocalMachine.CreateSubKey("SOFTWARE\garnevo\Webmedia\" & Path)
            End If
            If Not regVersion Is Nothing Then
                ' SetValue stores Value as a string value, replacing any value already stored
                ' under the same name.
                regVersion.SetValue(Key, Value)
                regVersion.Close()
            End If
        Catch ex As Exception
            SetRegValue = ex.Message
        End Try
    End Function

    Public Function GetRegValue(ByVal Path As String, ByVal valueName As String) As String
        regVersion = Registry.LocalMachine.OpenSubKey("SOFTWARE\garnevo\Webmedia\" & Path)
        If Not regVersion Is Nothing Then
            ' If the value is missing, GetValue returns Nothing and ToString throws. There is
            ' no Catch here, so the exception reaches the caller after the key is closed.
            Try
                Return regVersion.GetValue(valueName).ToString
            Finally
                regVersion.Close()
            End Try
        Else
            Return ""
        End If
    End Function

    Public Function DeleteRegKey(ByVal Path As String, ByVal Key As String) As String
        Try
            regVersion = Registry.LocalMachine.OpenSubKey("SOFTWARE\garnevo\Webmedia\" & Path, True)
            ' If the key under Path does not exist, no Return is reached, so the function
            ' returns Nothing instead of an empty string.
            If Not regVersion Is Nothing Then
                ' Removes Key and every subkey and value beneath it, relative to the key opened
                ' from Path.
                regVersion.DeleteSubKeyTree(Key)
                regVersion.Close()
                Return ""
            End If
        Catch ex As Exception
            If Not regVersion Is Nothing Then regVersion.Close()
            Return ex.Message
        End Try
    End Function

    Public Function DeleteRegValue(ByVal Path As String, ByVal Value As String) As String
        Try
            regVersion = Registry.LocalMachine.OpenSubKey("SOFTWARE\garnevo\Webmedia\" & Path, True)
            ' As in DeleteRegKey, a missing key reaches no Return and yields Nothing.
            If Not regVersion Is Nothing Then
                ' DeleteValue throws when the named value is absent, so that case returns the
                ' exception message.
                regVersion.DeleteValue(Value)
                regVersion.Close()
                Return ""
            End If
        Catch ex As Exception
            If Not regVersion Is Nothing Then regVersion.Close()
            Return ex.Message
        End Try
    End Function

    Function GetBackground() As String
        Try
            Dim fileName As String, files As String() 'Declare Variables
            Dim dirPath As Object
            Dim fi As FileInfo
            GetBackground = ""
            ' Strips the assembly file name from its full path, so C:\App\webmedia.dll becomes
            ' C:\App\Background\.
            dirPath = [Assembly].GetExecutingAssembly().Location.Replace("webmedia.dll", "") & "Background\"
            files = Directory.GetFiles(dirPath)
            For Each fileName In files
                fi = New FileInfo(fileName)
                ' Extensions are compared exactly, so a file ending in .JPG is not listed.
                Select Case (GetExtension(fi))
                    Case ".bmp", ".jpg"
                        GetBackground &= GetFileName(fi) & ","
                    Case Else
                End Select
            Next
            ' Drops the trailing comma, turning "a.jpg,b.bmp," into "a.jpg,b.bmp". With no matches
            ' the result stays empty.
            If Len(GetBackground) > 0 Then
                GetBackground = GetBackground.Remove(Len(GetBackground) - 1, 1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Webmedia")
        End Try
    End Function

    Function GetLanguages() As String
        Try
            Dim fileName As String, files As String() 'Declare Variables
            Dim dirPath As Object
            Dim fi As FileInfo
            GetLanguages = ""
            dirPath = [Assembly].GetExecutingAssembly().Location.Replace("webmedia.dll", "") & "Languages\"
            files = Directory.GetFiles(dirPath)
            For Each fileName In files
                fi = New FileInfo(fileName)
                Select Case (GetExtension(fi))
                    Case ".xml"
                        ' Language names are listed without their extension, so en.xml contributes
                        ' "en".
                        GetLanguages &= StripExtension(fi) & ","
                    Case Else
                End Select
            Next
            If Len(GetLanguages) > 0 Then
                GetLanguages = GetLanguages.Remove(Len(GetLanguages) - 1, 1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Webmedia")
        End Try
    End Function


    Private Shared Function StripExtension(ByVal fsi As FileSystemInfo) As String
        ' For the name en.xml (length 6) with extension .xml (length 4), this removes 4 characters
        ' from index 2 and leaves "en". With no extension, nothing is removed.
        Return fsi.Name.Remove(Len(fsi.Name) - Len(fsi.Extension), Len(fsi.Extension))
    End Function


    Private Shared Function GetFileName(ByVal fsi As FileSystemInfo) As String
        Return (fsi.Name)
    End Function

    Private Shared Function GetExtension(ByVal fsi As FileSystemInfo) As String
        Return fsi.Extension
    End Function

End Class

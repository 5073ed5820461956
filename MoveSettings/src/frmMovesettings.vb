' Moves the application's per-user registry settings into the machine-wide hive and then deletes
' the per-user copy. The Move button reads each subkey of the user key, writes its values under
' the same subkey path in LocalMachine, and tracks any write failure in FoundError. That flag
' decides whether the user key is deleted. Every path through the handler ends the process with
' End, so the form does one move per run.
Imports Microsoft.Win32

Public Class frmMovesettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Declarations"
    Private regVersion As RegistryKey
    Private SetRegVersion As RegistryKey
    Private DelRegVersion As RegistryKey
    Private GetRegValue As String
    Private Value As String
    ''' <summary>
    ''' Reset at the start of each move and set by any failed write; only a false value allows the
    ''' user key to be deleted.
    ''' </summary>
    Private FoundError As Boolean
#End Region

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMovesettings)
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, not just this form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        End

    End Sub

    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMove.Click

        Try
            regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\garnevo\Webmedia\", True)
            FoundError = False

            If Not regVersion Is Nothing Then

                Dim subkey, Settingsname As String
                For Each subkey In regVersion.GetSubKeyNames()
                    Dim regReader As RegistryKey = regVersion.OpenSubKey(subkey)
                    For Each Settingsname In regReader.GetValueNames()
                        ' ToString turns each value into text, so SetValue stores numbers or
                        ' binary data back as strings.
                        Value = regReader.GetValue(Settingsname).ToString

                        ' This Try wraps a single value, so a failed write is recorded and the
                        ' loop goes on with the next value.
                        Try
                            SetRegVersion = Registry.LocalMachine.OpenSubKey("SOFTWARE\garnevo\Webmedia\" & subkey, True)
                            If SetRegVersion Is Nothing Then
                                SetRegVersion = Registry.LocalMachine.CreateSubKey("SOFTWARE\garnevo\Webmedia\" & subkey)
                            End If
                            If Not SetRegVersion Is Nothing Then
                                SetRegVersion.SetValue(Settingsname, Value)
                                SetRegVersion.Close()
                            End If
                        Catch ex As Exception
                            FoundError = True
                        End Try
                    Next
                    regReader.Close()
                Next

                Me.Hide()

                If FoundError = False Then
                    DelRegVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\garnevo\", True)
                    ' DeleteSubKeyTree removes the user key with all its subkeys, and it runs only
                    ' after every value was written.
                    DelRegVersion.DeleteSubKeyTree("Webmedia")
                    MsgBox("Settings succesfully moved.", vbInformation, Application.ProductName)
                Else
                    MsgBox("Cannot write the registry.", vbCritical, Application.ProductName)
                End If
                regVersion.Close()
                End
            Else
                Me.Hide()
                MsgBox("No settings found.", vbInformation, Application.ProductName)
                End
            End If

        Catch e2 As Exception
            MsgBox("Error encountered: [" & e2.Message & "].", vbCritical, Application.ProductName)
            End
        End Try

    End Sub
End Class

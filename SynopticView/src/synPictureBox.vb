' Shows an image file chosen by the user in a picture box filling the element, with the image's
' top-left colour made transparent. The file path is kept in Param, and paths under the startup
' folder are stored with the "ApplicationInstallPath" prefix in place of that folder. Assigning
' Param loads the file only when the value changes; DoCustomPropertyDialog writes the field
' directly and loads the file itself.
Imports System.IO
Public Class synPictureBox
    Inherits SynElement
    Public Overrides ReadOnly Property CtrlName() As String
        Get
            Return "UserPic"
        End Get
    End Property
    Public Overrides ReadOnly Property CustomPropertyDialog() As Boolean
        Get
            ' the overloaded element should override this property and return True if it
            ' wants to support a custom property dlg to appear when the user clicks the
            ' custom properties button on the properties page
            Return True
        End Get
    End Property
    Public Overrides Property Param() As String
        Get
            Return MyBase.Param
        End Get
        Set(ByVal Value As String)
            ' Reassigning the same value does nothing, and an empty value is stored without
            ' loading, so the current image stays.
            If MyBase.Param <> Value Then
                MyBase.Param = Value
                If msParam <> "" Then
                    ' The prefix is 22 characters; the rest is appended to the startup path, so
                    ' "ApplicationInstallPath\pics\a.png" loads \pics\a.png under the startup
                    ' folder.
                    If Strings.Left(msParam, 22) = "ApplicationInstallPath" Then
                        If File.Exists(Application.StartupPath & Strings.Right(msParam, Len(msParam) - 22)) Then
                            picImage.Load(Application.StartupPath & Strings.Right(msParam, Len(msParam) - 22))
                            MakeBkgndTransparent()
                        Else
                            ' A missing file only shows a message; the new Param stays stored and
                            ' the old image remains.
                            MsgBox("The picture file " & Application.StartupPath & Strings.Right(msParam, Len(msParam) - 22) & " was not found.", MsgBoxStyle.Information, "BioCommand Synoptic View")
                        End If
                    Else
                        If File.Exists(msParam) Then
                            picImage.Load(msParam)
                            MakeBkgndTransparent()
                        Else
                            MsgBox("The picture file " & msParam & " was not found.", MsgBoxStyle.Information, "BioCommand Synoptic View")
                        End If
                    End If
                End If
            End If
        End Set
    End Property
    Public Overrides Sub DoCustomPropertyDialog()
        Dim fldlg As New OpenFileDialog
        ' Let the user pick the file
        fldlg.Title = "Select Picture File"
        fldlg.InitialDirectory = CurDir()
        fldlg.Filter = "Image Files (*.gif; *.jpg; *.jpeg; *.bmp; *.wmf; *.png)|*.gif; *.jpg; *.jpeg; *.bmp; *.wmf; *.png"
        If fldlg.ShowDialog() = DialogResult.OK Then

            ' Get the selected file name
            Dim fileName As String = fldlg.FileName
            ' InStr returning 1 means the chosen path begins with the startup folder, so it is
            ' stored in the same prefixed form the Param setter expands.
            If InStr(fileName, Application.StartupPath) = 1 Then
                ' Writing the field directly skips the Param setter, so the file is loaded once
                ' here.
                msParam = "ApplicationInstallPath" & Strings.Right(fileName, Len(fileName) - Len(Application.StartupPath))
                picImage.Load(fileName)
            Else
                msParam = fileName
                picImage.Load(msParam)
            End If
            If msParam <> "" Then
                MakeBkgndTransparent()
            End If
        End If
    End Sub
    Private Sub synPictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Filling the whole client area keeps the base class's pixel hit test mapped over the full
        ' element.
        picImage.Width = Me.ClientSize.Width
        picImage.Height = Me.ClientSize.Height
    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub

    ''' <summary>
    ''' Mouse events go through the element's overrides so presses on transparent pixels are passed
    ''' to the host form.
    ''' </summary>
    Private Sub picImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub picImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub picImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' moPicture must point at picImage before any image loads, since MakeBkgndTransparent and
        ' the base mouse handling read it.
        moPicture = picImage

        'Add any initialization after the InitializeComponent() call.
    End Sub
End Class

''' <summary>
''' What the about box describes. Database is the only kind the program asks for.
''' </summary>
Public Enum AboutKind
    Database
End Enum

Public NotInheritable Class AboutDialog

    Private _kind As AboutKind = AboutKind.Database

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetTitle(ByVal title As String)
        Me.Text = title
        Me.labelTitle.Text = title
    End Sub

    ''' <summary>
    ''' The kind is kept; the box looks the same for every kind.
    ''' </summary>
    Public Sub SetKind(ByVal kind As AboutKind)
        _kind = kind
    End Sub

    Public Sub SetMessage(ByVal message As String)
        Me.textMessage.Text = message
    End Sub

    Public Sub SetUrl(ByVal url As String)
        Me.linkUrl.Text = url
    End Sub

    ''' <summary>
    ''' The picture shows the icon of the running program's file.
    ''' </summary>
    Private Sub AboutDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
        Me.pictureIcon.Image = Icon.ExtractAssociatedIcon(Application.ExecutablePath).ToBitmap()
    End Sub

    Private Sub linkUrl_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles linkUrl.LinkClicked
        Try
            ' A failure to start the browser is ignored without a message, as the website menu does.
            System.Diagnostics.Process.Start(Me.linkUrl.Text)
        Catch
        End Try
    End Sub

End Class

' A user control with four gradient buttons that open web, social and mail addresses. The web,
' Twitter and Google Plus buttons pass a fixed address to Exec, which starts it as a process. The
' email button instead shows a context menu on click or long press, and that menu's items launch
' the mail or Twitter address. The appearance properties copy one value to every button but read
' it back from a single button.
Imports System.Diagnostics.Process

Public Class DLContactLinks

    ''' <summary>
    ''' Backing field for googlePlusLink, the only address property that keeps an assigned value; no
    ''' handler shown reads it.
    ''' </summary>
    Dim _googlePlusLink As String = ""
    ''' <summary>
    ''' Each fixed address property returns a literal and its setter stores nothing, so assignments
    ''' never change what a button opens.
    ''' </summary>
    Public Property twitterLink() As String
        Get
            Return "https://twitter.com/#!/vendorsite"
        End Get

        Set(ByVal value As String)

        End Set
    End Property
    Public Property wwwLink() As String
        Get
            Return "http://www.vendorsite.example"
        End Get

        Set(ByVal value As String)

        End Set
    End Property
    Public Property emailLink() As String
        Get
            Return "mailto:support@vendorsite.example"
        End Get

        Set(ByVal value As String)

        End Set
    End Property
    'linkedIn
    Public Property LinkedInLink() As String
        Get
            Return "https://www.linkedin.com/in/vendorperson"
        End Get

        Set(ByVal value As String)

        End Set
    End Property
    Public Overloads Property googlePlusLink() As String
        Get
            Return _googlePlusLink
        End Get

        Set(ByVal value As String)
            _googlePlusLink = value
        End Set
    End Property

    ''' <summary>
    ''' The setter writes all four buttons, but the getter reads only btnEmail, so it matches the
    ''' others only if they were all set through this property.
    ''' </summary>
    Public Overloads Property GradientHighColor() As Color
        Get
            Return Me.btnEmail.GradientHighColor
        End Get

        Set(ByVal value As Color)
            btnEmail.GradientHighColor = value
            btnGooglePlus.GradientHighColor = value
            btnTwitter.GradientHighColor = value
            btnWWW.GradientHighColor = value
        End Set
    End Property

    Public Overloads Property GradientLowColor() As Color
        Get
            Return btnEmail.GradientLowColor
        End Get

        Set(ByVal value As Color)
            btnEmail.GradientLowColor = value
            btnGooglePlus.GradientLowColor = value
            btnTwitter.GradientLowColor = value
            btnWWW.GradientLowColor = value
        End Set
    End Property

    'Minimum Alpha
    Public Overloads Property MinimumAlpha() As Integer
        Get
            ' Read back from btnWWW alone, while the setter writes all four buttons.
            Return btnWWW.AlphaMin
        End Get

        Set(ByVal value As Integer)
            btnWWW.AlphaMin = value
            btnEmail.AlphaMin = value
            btnGooglePlus.AlphaMin = value
            btnTwitter.AlphaMin = value
        End Set
    End Property

    ''' <summary>
    ''' Only btnWWW gets a tooltip, and it shows the web address.
    ''' </summary>
    Private Sub SetTooltips()
        btnWWW.AlphaToolTip = wwwLink
    End Sub

    ''' <summary>
    ''' SetTooltips must follow InitializeComponent, because btnWWW is created there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SetTooltips()
    End Sub
    ''' <summary>
    ''' Any exception from starting the process is written to the console and discarded, so a failed
    ''' launch shows nothing to the user.
    ''' </summary>
    Private Shared Sub Exec(ByVal what As String)
        Try
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = what
            p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            p.Start()
        Catch ex As Exception
            Console.WriteLine("Exec failed: " & ex.Message)
        End Try
    End Sub

    Private Sub btnWWW_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnWWW.ButtonClick
        Exec(wwwLink)
    End Sub
    Private Sub btnTwitter_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnTwitter.ButtonClick
        Exec(twitterLink)
    End Sub
    Private Sub btnGooglePlus_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnGooglePlus.ButtonClick
        ' This button opens LinkedInLink, not googlePlusLink.
        Exec(LinkedInLink)
    End Sub
    Private Sub btnEmail_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnEmail.ButtonClick
        ' Click and long press show the same menu and differ only in the last argument.
        btnEmail.ShowContextMenu(Me.ContextMenuStrip1, Nothing, True)
    End Sub
    Private Sub btnEmail_ButtonLongPress(sender As Object) Handles btnEmail.ButtonLongPress
        btnEmail.ShowContextMenu(Me.ContextMenuStrip1, Nothing, False)
    End Sub

    Private Sub EmailToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem2.Click
        Exec(emailLink)
    End Sub

    Private Sub TwitterToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles TwitterToolStripMenuItem2.Click
        Exec(twitterLink)
    End Sub
End Class

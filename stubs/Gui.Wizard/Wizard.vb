' Stand-in for the Gui.Wizard controls, which no package registry serves: only the members that
' the wizard program uses. Pages are shown one at a time above a bar with Back, Next and Cancel.

Public Class PageEventArgs
    Inherits EventArgs
    Public Property Page As WizardPage

    Public Sub New(ByVal page As WizardPage)
        Me.Page = page
    End Sub
End Class

Public Delegate Sub PageEventHandler(ByVal sender As Object, ByVal e As PageEventArgs)

Public Class WizardPage
    Inherits Panel
    Public Property IsFinishPage As Boolean
    Public Event ShowFromNext As EventHandler
    Public Event ShowFromBack As EventHandler
    Public Event CloseFromNext As PageEventHandler
    Public Event CloseFromBack As PageEventHandler

    Friend Sub RaiseClose(ByVal forward As Boolean, ByVal e As PageEventArgs)
        If forward Then RaiseEvent CloseFromNext(Me, e) Else RaiseEvent CloseFromBack(Me, e)
    End Sub

    Friend Sub RaiseShow(ByVal forward As Boolean)
        If forward Then RaiseEvent ShowFromNext(Me, EventArgs.Empty) Else RaiseEvent ShowFromBack(Me, EventArgs.Empty)
    End Sub
End Class

Public Class Wizard
    Inherits UserControl
    Public ReadOnly Property Pages As New List(Of WizardPage)
    Private ReadOnly bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 48}
    Private ReadOnly btnBack As New Button With {.Text = "< Back", .Location = New Point(256, 12)}
    Private ReadOnly btnNext As New Button With {.Text = "Next >", .Location = New Point(336, 12)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .Location = New Point(420, 12)}
    Private current As WizardPage

    Public Sub New()
        bar.Controls.AddRange(New Control() {btnBack, btnNext, btnCancel})
        Controls.Add(bar)
        AddHandler btnBack.Click, Sub() Move(False)
        AddHandler btnNext.Click, Sub() Move(True)
        AddHandler btnCancel.Click, Sub() FindForm().Close()
    End Sub

    ''' <summary>Enables the Next/Finish button.</summary>
    Public Property NextEnabled As Boolean
        Get
            Return btnNext.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnNext.Enabled = value
        End Set
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' The bar is docked first, so pages that fill the wizard stay above it.
        bar.SendToBack()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Pages.Count > 0 Then Show(Pages(0))
    End Sub

    Private Sub Move(ByVal forward As Boolean)
        If forward AndAlso current.IsFinishPage Then
            FindForm().Close()
            Return
        End If
        Dim e As New PageEventArgs(Pages(Pages.IndexOf(current) + If(forward, 1, -1)))
        current.RaiseClose(forward, e)
        Show(e.Page)
        e.Page.RaiseShow(forward)
        btnNext.Text = If(e.Page.IsFinishPage, "Finish", "Next >")
    End Sub

    Private Overloads Sub Show(ByVal page As WizardPage)
        current = page
        For Each c As Control In Controls
            c.Visible = c Is bar OrElse c Is page
        Next
        btnBack.Enabled = Pages.IndexOf(page) > 0
    End Sub
End Class

''' <summary>Title, description and image across the top of a page.</summary>
Public Class Header
    Inherits UserControl
    Public Property Title As String
    Public Property Description As String
    Public Property Image As Image

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Image IsNot Nothing Then e.Graphics.DrawImage(Image, Width - Image.Width - 8, (Height - Image.Height) \ 2)
        e.Graphics.DrawString(Title, New Font(Font, FontStyle.Bold), Brushes.Black, 16, 12)
        e.Graphics.DrawString(Description, Font, Brushes.Black, 24, 32)
        e.Graphics.DrawLine(Pens.Gray, 0, Height - 1, Width, Height - 1)
    End Sub
End Class

''' <summary>A welcome page: image at the left, title and text beside it.</summary>
Public Class InfoPage
    Inherits UserControl
    Public Property Image As Image
    Public Property PageTitle As String
    Public Property PageText As String

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim left As Integer = 16
        If Image IsNot Nothing Then
            e.Graphics.DrawImage(Image, 0, 0)
            left += Image.Width
        End If
        e.Graphics.DrawString(PageTitle, New Font(Font.FontFamily, 12, FontStyle.Bold), Brushes.Black, New RectangleF(left, 16, Width - left - 16, 48))
        e.Graphics.DrawString(PageText, Font, Brushes.Black, New RectangleF(left, 72, Width - left - 16, Height - 88))
    End Sub
End Class

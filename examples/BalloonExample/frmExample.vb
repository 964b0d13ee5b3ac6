Imports BlnDialogW7

''' <summary>
''' Does the host's part for BlnDialogW7, which nothing in the repository calls: it creates a
''' Balloon, calls its public calls from buttons and shows what each returns or raises. Two
''' PropertyGrids show a BlnDialogW7.Balloon and a BlnDialog7.Balloon as the forms designer does,
''' with their ArrowStyle, SkinFile and About editors.
''' </summary>
Public Class frmExample
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Balloon1 is declared WithEvents so the Handles clauses at the end of the class can bind to
    ''' its events. Balloon7 is not, so it is only shown in pgBalloon7 and no handler listens to it.
    ''' </summary>
    Friend WithEvents Balloon1 As BlnDialogW7.Balloon
    Friend Balloon7 As BlnDialog7.Balloon
    Friend WithEvents btnMessage As System.Windows.Forms.Button
    Friend WithEvents btnInput As System.Windows.Forms.Button
    Friend WithEvents btnFormBalloon As System.Windows.Forms.Button
    Friend WithEvents btnNotification As System.Windows.Forms.Button
    Friend WithEvents btnQuickNotification As System.Windows.Forms.Button
    Friend WithEvents btnTip As System.Windows.Forms.Button
    Friend WithEvents btnSuggest As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents pgBalloonW7 As System.Windows.Forms.PropertyGrid
    Friend WithEvents pgBalloon7 As System.Windows.Forms.PropertyGrid

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Balloon1 = New BlnDialogW7.Balloon(Me.components)
        Me.Balloon7 = New BlnDialog7.Balloon(Me.components)
        Me.btnMessage = New System.Windows.Forms.Button
        Me.btnInput = New System.Windows.Forms.Button
        Me.btnFormBalloon = New System.Windows.Forms.Button
        Me.btnNotification = New System.Windows.Forms.Button
        Me.btnQuickNotification = New System.Windows.Forms.Button
        Me.btnTip = New System.Windows.Forms.Button
        Me.btnSuggest = New System.Windows.Forms.Button
        Me.lblResult = New System.Windows.Forms.Label
        Me.pgBalloonW7 = New System.Windows.Forms.PropertyGrid
        Me.pgBalloon7 = New System.Windows.Forms.PropertyGrid
        Me.SuspendLayout()
        Dim buttons() As System.Windows.Forms.Button = {Me.btnMessage, Me.btnInput, Me.btnFormBalloon, Me.btnNotification, Me.btnQuickNotification, Me.btnTip, Me.btnSuggest}
        Dim captions() As String = {"&Message", "&Input", "&Form balloon", "&Notification", "&Quick notification", "&Tip", "&Suggest"}
        For i As Integer = 0 To buttons.Length - 1
            buttons(i).Name = "btn" & captions(i).Replace("&", "").Replace(" ", "")
            buttons(i).Location = New System.Drawing.Point(8, 8 + i * 32)
            buttons(i).Size = New System.Drawing.Size(136, 25)
            buttons(i).Text = captions(i)
            buttons(i).TabIndex = i
        Next
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Location = New System.Drawing.Point(8, 240)
        Me.lblResult.Size = New System.Drawing.Size(136, 160)
        Me.pgBalloonW7.Name = "pgBalloonW7"
        Me.pgBalloonW7.Location = New System.Drawing.Point(152, 8)
        Me.pgBalloonW7.Size = New System.Drawing.Size(296, 392)
        Me.pgBalloonW7.SelectedObject = Me.Balloon1
        Me.pgBalloon7.Name = "pgBalloon7"
        Me.pgBalloon7.Location = New System.Drawing.Point(456, 8)
        Me.pgBalloon7.Size = New System.Drawing.Size(296, 392)
        Me.pgBalloon7.SelectedObject = Me.Balloon7
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 408)
        Me.Controls.AddRange(buttons)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblResult, Me.pgBalloonW7, Me.pgBalloon7})
        Me.Name = "frmExample"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BalloonDialog W7 example"
        Me.ResumeLayout(False)
    End Sub

#End Region

    ''' <summary>
    ''' Message returns the pressed button as a MessageBalloonResult. ToString gives the label that
    ''' member's enum name.
    ''' </summary>
    Private Sub btnMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessage.Click
        lblResult.Text = "Message: " & Balloon1.Message("Do you like balloons?", "Message", Balloon.MessageBalloonButtons.YesNoCancel, Balloon.MessageBalloonIcon.IcoQuestion).ToString()
    End Sub

    Private Sub btnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInput.Click
        lblResult.Text = "Input: " & Balloon1.Input("What is your name?", "Input")
    End Sub

    ''' <summary>
    ''' FormBalloon lives on Balloon1 between clicks, and the Add calls below append to its lists,
    ''' so the reset runs before anything is set.
    ''' </summary>
    Private Sub btnFormBalloon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormBalloon.Click
        Balloon1.ResetFormBalloon()
        With Balloon1.FormBalloon
            .ID = 1
            .Caption = "Form balloon"
            .Text = "Choose an option or a button."
            .Buttons.Add("&Ok")
            .Buttons.Add("&Cancel")
            .OptionButtons.Add("Option &one")
            .OptionButtons.Add("Option &two")
            .TextBox = True
        End With
        ' The result is read back on the line right after the call. That relies on
        ' ShowFormBalloonDialog returning only once the balloon has closed.
        Balloon1.ShowFormBalloonDialog()
        lblResult.Text = "Form balloon: button " & Balloon1.FormBalloon.ButtonPressed & ", option " & Balloon1.FormBalloon.OptionPressed & ", text " & Balloon1.FormBalloon.TextBoxText
    End Sub

    ''' <summary>
    ''' Nothing is read back after the show call, so this balloon's answers reach the label only
    ''' through the OnNotiBlnButtonClick and OnNotiBlnOptButtonClick handlers below.
    ''' </summary>
    Private Sub btnNotification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotification.Click
        Balloon1.ResetNotificationBalloon()
        With Balloon1.NotificationBalloon
            .ID = 2
            ' The arrow points at the button's right edge, halfway down, in screen coordinates.
            ' For the 136×25 button that is client point (136, 12), since 25 \ 2 truncates to 12.
            .ArrowPoint = btnNotification.PointToScreen(New Point(btnNotification.Width, btnNotification.Height \ 2))
            .Caption = "Notification"
            .Text = "A modeless notification."
            .Buttons.Add("&Ok")
            .OptionButtons.Add("Option &one")
            .CloseButton = True
        End With
        Balloon1.ShowNotificationBalloon()
    End Sub

    Private Sub btnQuickNotification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuickNotification.Click
        ' This is the same right-edge, mid-height point as the notification's arrow, passed to
        ' ShowQuickNotification as separate X and Y.
        Dim pt As Point = btnQuickNotification.PointToScreen(New Point(btnQuickNotification.Width, btnQuickNotification.Height \ 2))
        Balloon1.ShowQuickNotification("A quick notification.", "Quick", Balloon.MessageBalloonIcon.IcoInformation, pt.X, pt.Y)
    End Sub

    Private Sub btnTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTip.Click
        ' ID 3 comes back as IDTip in OnTipClose, together with the state of the check box
        ' captioned by the fourth argument.
        Balloon1.TipBalloon("A tip with a button and a check box.", 3, True, "Do not show it again", 0)
    End Sub

    Private Sub btnSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuggest.Click
        ' ID 4 comes back in OnSuggestClick when the suggestion is clicked.
        Balloon1.Suggest(4, 0)
    End Sub

    ''' <summary>
    ''' Index tells which of the notification's buttons was pressed. The text box text is passed in
    ''' but not shown.
    ''' </summary>
    Private Sub Balloon1_OnNotiBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String) Handles Balloon1.OnNotiBlnButtonClick
        lblResult.Text = "OnNotiBlnButtonClick: " & ID & ", " & Index
    End Sub

    Private Sub Balloon1_OnNotiBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String) Handles Balloon1.OnNotiBlnOptButtonClick
        lblResult.Text = "OnNotiBlnOptButtonClick: " & ID & ", " & Index
    End Sub

    Private Sub Balloon1_OnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean) Handles Balloon1.OnTipClose
        lblResult.Text = "OnTipClose: " & IDTip & ", " & CheckBoxChecked
    End Sub

    Private Sub Balloon1_OnSuggestClick(ByVal IDSuggest As Integer) Handles Balloon1.OnSuggestClick
        lblResult.Text = "OnSuggestClick: " & IDSuggest
    End Sub

End Class

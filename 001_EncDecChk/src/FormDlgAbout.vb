''' <summary>
''' The About dialog: the program's name, its version and its edition, with an OK button that
''' closes it.
''' </summary>
Public Class FormDlgAbout
    Inherits System.Windows.Forms.Form

    Private labelName As System.Windows.Forms.Label
    Private labelVersion As System.Windows.Forms.Label
    Private labelEdition As System.Windows.Forms.Label
    Private buttonOK As System.Windows.Forms.Button

    ''' <summary>
    ''' Each new dialog builds its controls here, so the version label shows
    ''' Application.ProductVersion as it is when the dialog opens.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.labelName = New System.Windows.Forms.Label
        Me.labelVersion = New System.Windows.Forms.Label
        Me.labelEdition = New System.Windows.Forms.Label
        Me.buttonOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'labelName
        '
        Me.labelName.Location = New System.Drawing.Point(15, 15)
        Me.labelName.Name = "labelName"
        Me.labelName.Size = New System.Drawing.Size(270, 20)
        Me.labelName.TabIndex = 0
        Me.labelName.Text = "Encoding & Decoding Checker"
        Me.labelName.UseMnemonic = False
        '
        'labelVersion
        '
        Me.labelVersion.Location = New System.Drawing.Point(15, 40)
        Me.labelVersion.Name = "labelVersion"
        Me.labelVersion.Size = New System.Drawing.Size(270, 20)
        Me.labelVersion.TabIndex = 1
        Me.labelVersion.Text = "Version " & Application.ProductVersion
        '
        'labelEdition
        '
        Me.labelEdition.Location = New System.Drawing.Point(15, 65)
        Me.labelEdition.Name = "labelEdition"
        Me.labelEdition.Size = New System.Drawing.Size(270, 20)
        Me.labelEdition.TabIndex = 2
        Me.labelEdition.Text = AppEdition.StandardEdition
        '
        'buttonOK
        '
        Me.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOK.Location = New System.Drawing.Point(205, 95)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(80, 25)
        Me.buttonOK.TabIndex = 3
        Me.buttonOK.Text = "OK"
        '
        'FormDlgAbout
        '
        Me.AcceptButton = Me.buttonOK
        Me.ClientSize = New System.Drawing.Size(300, 135)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labelName, Me.labelVersion, Me.labelEdition, Me.buttonOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDlgAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class

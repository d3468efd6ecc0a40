''' <summary>
''' Builds a form for entering one power and turning it into HTML, with each input shown beside its
''' label in a two-column table. The field initializers run in declaration order, each one calling
''' AddInput, so the rows appear in that order. Table must be declared before them, because AddInput
''' adds to it while the fields are being set. Pressing Generate reads every input, derives the
''' keyword and range text, passes everything to GeneratePowerHTML, and shows the result in the
''' read-only output box.
''' </summary>
Public Class frmMain
    Inherits Form

    Private ReadOnly Table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}

    ' One row a parameter of GeneratePowerHTML, in its order; each input adds itself with its label.
    Friend ReadOnly txtName As TextBox = AddInput("Name", New TextBox)
    Friend ReadOnly txtClass As TextBox = AddInput("Class", New TextBox)
    Friend ReadOnly cboType As ComboBox = AddInput("Power type", NewList("Attack", "Utility", "Feature", "Racial"))
    ''' <summary>
    ''' Raising Minimum to 1 also lifts the starting Value of 0 up to 1, so a new power is level 1,
    ''' and the tests expect "Wizard Attack 1".
    ''' </summary>
    Friend ReadOnly numLevel As NumericUpDown = AddInput("Level", New NumericUpDown With {.Minimum = 1})
    Friend ReadOnly txtDesc As TextBox = AddInput("Description", New TextBox)
    Friend ReadOnly cboFreq As ComboBox = AddInput("Frequency", NewList("At-Will", "Encounter", "Daily"))
    Friend ReadOnly txtSource As TextBox = AddInput("Source", New TextBox)
    Friend ReadOnly txtKeywords As TextBox = AddInput("Keywords", New TextBox)
    Friend ReadOnly cboRange As ComboBox = AddInput("Range", NewList("Personal", "Melee", "Ranged", "Close", "Area"))
    Friend ReadOnly txtRange As TextBox = AddInput("Range details", New TextBox)
    Friend ReadOnly cboAction As ComboBox = AddInput("Action", NewList("Standard Action", "Move Action", "Minor Action", "Free Action", "Immediate Interrupt", "Immediate Reaction", "No Action"))
    Friend ReadOnly txtTarget As TextBox = AddInput("Target", New TextBox)
    Friend ReadOnly txtAttack As TextBox = AddInput("Attack", New TextBox)
    Friend ReadOnly txtHit As TextBox = AddInput("Hit", New TextBox)
    Friend ReadOnly txtMiss As TextBox = AddInput("Miss", New TextBox)
    Friend ReadOnly txtEffect As TextBox = AddInput("Effect", New TextBox)
    Friend ReadOnly txtRequirement As TextBox = AddInput("Requirement", New TextBox)
    Friend ReadOnly txtSpecial As TextBox = AddInput("Special", New TextBox)
    Friend ReadOnly txtTrigger As TextBox = AddInput("Trigger", New TextBox)
    ''' <summary>
    ''' The empty caption still adds a label, which keeps the button in the second column.
    ''' </summary>
    Friend WithEvents btnGenerate As Button = AddInput("", New Button With {.Text = "Generate"})
    Friend ReadOnly txtOutput As TextBox = AddInput("HTML", New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Height = 150})

    Public Sub New()
        Text = "Power Creator"
        ClientSize = New Drawing.Size(480, 760)
        ' The first column grows to fit the widest label, and the second takes all the remaining
        ' width.
        Table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' By this point the field initializers have already filled Table, so adding it shows every
        ' row at once.
        Controls.Add(Table)
    End Sub

    ''' <summary>
    ''' Returns the input with its own type, so a field can be set straight from the call; Dock Fill
    ''' makes it fill its cell.
    ''' </summary>
    Private Function AddInput(Of T As Control)(Caption As String, Input As T) As T
        Input.Dock = DockStyle.Fill
        ' With two columns, the label fills the first cell and the input the next, so each call
        ' fills exactly one row.
        Table.Controls.Add(New Label With {.Text = Caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        Table.Controls.Add(Input)
        Return Input
    End Function

    Private Shared Function NewList(ParamArray Items() As String) As ComboBox
        ' DropDownList allows only the listed items; selecting index 0 makes the first item the
        ' default, so Text is never empty (given an empty list, that selection would throw).
        Dim List As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        List.Items.AddRange(Items)
        List.SelectedIndex = 0
        Return List
    End Function

    Private Sub btnGenerate_Click(sender As Object, e As EventArgs) Handles btnGenerate.Click
        ' Core puts SubTypes right after Source, and splits a range into its kind and details.
        Dim SubTypes As String = If(txtKeywords.Text.Length > 0, ", " & txtKeywords.Text, "")
        ' "Area" with "burst 1 within 10" becomes "Area burst 1 within 10". "Personal" ignores any
        ' details typed in. Any other kind with empty details keeps a trailing space, as in "Melee
        ' ".
        Dim RangeText As String = If(cboRange.Text = "Personal", cboRange.Text, cboRange.Text & " " & txtRange.Text)
        txtOutput.Text = GeneratePowerHTML(txtName.Text, txtClass.Text, cboType.Text, numLevel.Value, txtDesc.Text, cboFreq.Text,
            txtSource.Text, SubTypes, RangeText, cboAction.Text, txtTarget.Text, txtAttack.Text, txtHit.Text, txtMiss.Text,
            txtEffect.Text, txtRequirement.Text, txtSpecial.Text, txtTrigger.Text)
    End Sub
End Class

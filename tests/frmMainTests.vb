''' <summary>
''' Tests the form from start to finish. Card opens a fresh form, fills in a fixed encounter power,
''' lets each test change it, clicks Generate and returns the HTML, which each fact then checks for
''' substrings. One fact calls GeneratePowerHTML directly to cover a range with no space in it.
''' </summary>
Public Class frmMainTests

    ' Fills in a Wizard's encounter attack, lets Change alter it, clicks Generate and returns the card.
    Private Shared Function Card(Optional Change As Action(Of frmMain) = Nothing) As String
        ' Using disposes each form, so every card starts again from the default inputs.
        Using Form As New frmMain
            ' PerformClick raises Click only when the button can be selected, which requires the
            ' form to be shown.
            Form.Show()
            Form.txtName.Text = "Fireball"
            Form.txtClass.Text = "Wizard"
            Form.cboFreq.SelectedItem = "Encounter"
            Form.txtSource.Text = "Arcane"
            Form.cboRange.SelectedItem = "Area"
            Form.txtRange.Text = "burst 1 within 10"
            Form.txtTarget.Text = "Each creature in burst"
            ' Change runs after the defaults, so it can override them, for example setting the
            ' frequency back to At-Will.
            If Change IsNot Nothing Then Change(Form)
            Form.btnGenerate.PerformClick()
            Return Form.txtOutput.Text
        End Using
    End Function

    <Fact>
    Public Sub GenerateShowsTheCardOfTheEnteredPower()
        Dim Html As String = Card(Sub(Form)
                                      Form.txtKeywords.Text = "Fire, Implement"
                                      Form.txtAttack.Text = "Intelligence vs. Reflex"
                                      Form.txtHit.Text = "3d6 fire damage."
                                  End Sub)
        Assert.Contains(">Fireball</div>", Html)
        Assert.Contains(">Wizard Attack 1</div>", Html)
        Assert.Contains("background-color: #993333", Html)
        ' The "*" separates frequency from source, and the keywords follow Source, as joined in
        ' the click handler.
        Assert.Contains(">Encounter * Arcane, Fire, Implement<br/>Standard Action&nbsp;", Html)
        Assert.Contains("Area <span style='font-weight: normal'>burst 1 within 10</span>", Html)
        Assert.Contains("Target: <span style='font-weight: normal'>Each creature in burst</span>", Html)
        Assert.Contains("Attack: <span style='font-weight: normal'>Intelligence vs. Reflex</span>", Html)
        Assert.Contains("Hit: <span style='font-weight: normal'>3d6 fire damage.</span>", Html)
    End Sub

    <Fact>
    Public Sub EachFrequencyHasItsColour()
        Assert.Contains("#669966'", Card(Sub(Form) Form.cboFreq.SelectedItem = "At-Will"))
        ' Card() with no change is the Encounter power.
        Assert.Contains("#993333'", Card())
        Assert.Contains("#404040'", Card(Sub(Form) Form.cboFreq.SelectedItem = "Daily"))
    End Sub

    <Fact>
    Public Sub FeatureDropsTheLevelAndRacialNamesAPower()
        Assert.Contains(">Wizard Feature</div>", Card(Sub(Form) Form.cboType.SelectedItem = "Feature"))
        Assert.Contains(">Wizard Racial Power</div>", Card(Sub(Form) Form.cboType.SelectedItem = "Racial"))
    End Sub

    <Fact>
    Public Sub PersonalRangeHidesTheTarget()
        ' Even though Card fills a target, Personal leaves the details span empty and the Target
        ' line out.
        Dim Html As String = Card(Sub(Form) Form.cboRange.SelectedItem = "Personal")
        Assert.Contains("Personal <span style='font-weight: normal'></span>", Html)
        Assert.DoesNotContain("Target:", Html)
    End Sub

    <Fact>
    Public Sub ASingleWordRangeHasNoDetails()
        ' Passing "Melee" with no trailing space still produces an empty details span.
        Dim Html As String = GeneratePowerHTML("Blow", "", "Attack", 1, "", "At-Will", "", "", "Melee", "Standard Action",
            "", "", "", "", "", "", "", "")
        Assert.Contains("Melee <span style='font-weight: normal'></span>", Html)
    End Sub

    <Fact>
    Public Sub EmptySectionsAreLeftOut()
        ' Card leaves the keywords and every section after Target empty.
        Dim Html As String = Card()
        Assert.Contains(">Encounter * Arcane<br/>", Html)
        For Each Section In {"Attack:", "Hit:", "Miss:", "Effect:", "Requirement:", "Special:", "Trigger:"}
            Assert.DoesNotContain(Section, Html)
        Next
    End Sub
End Class

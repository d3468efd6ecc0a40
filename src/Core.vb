''' <summary>
''' Builds one HTML fragment that renders a power as a fixed-width, centered card from plain text
''' fields. The single function stacks four parts: a title bar colored by frequency, a grey
''' description strip, a keyword block holding action, range and optional labeled lines, and
''' optional Hit, Miss and Effect rows. The header and footer constants wrap the whole card.
''' SpecialStar separates the frequency from the source in the keyword line.
''' </summary>
Module Core




    ''' <summary>
    ''' HTMLFooter closes this wrapper at the end, and it also closes the keyword block's div, so
    ''' each opening div needs a matching footer.
    ''' </summary>
    Private Const HTMLHeader As String = "<div style='text-align: center; width: 362px;'>"
    Private Const HTMLFooter As String = "</div>"

    Private SpecialStar As String = " * "

    ''' <summary>
    ''' Field values are concatenated into the markup exactly as given. Optional sections are left
    ''' out when their text is empty. Passing Nothing for any field whose Length or Contains is read
    ''' raises an exception.
    ''' </summary>
    Public Function GeneratePowerHTML( _
    ByVal Name As String, _
    ByVal charClass As String, _
    ByVal powerType As String, _
    ByVal Level As Integer, _
    ByVal DescText As String, _
    ByVal Freq As String, _
    ByVal Source As String, _
    ByVal SubTypes As String, _
    ByVal RangeText As String, _
    ByVal ActionType As String, _
    ByVal TargetText As String, _
    ByVal AtkDefText As String, _
    ByVal HitText As String, _
    ByVal MissText As String, _
    ByVal EffectText As String, _
    ByVal Requirement As String, _
    ByVal Special As String, _
    ByVal Trigger As String _
    ) As String

        Dim FreqColor As String = ""
        Dim GeneratedHTML As String = HTMLHeader
        Dim PowerNameText As String = ""
        Dim TypeText As String = ""
        Dim ReqText As String = ""
        Dim SpecialText As String = ""
        Dim TriggerText As String = ""

        ' Any other frequency leaves FreqColor empty, so the title bar's style ends in a bare "#".
        Select Case Freq
            Case "At-Will"
                FreqColor = "669966"
            Case "Encounter"
                FreqColor = "993333"
            Case "Daily"
                FreqColor = "404040"
        End Select

        'Build the Level & Power/Power
        TypeText = " " & powerType & " " & Level
        ' The default shows the level. For example, "Attack" with 3 gives " Attack 3". A Feature
        ' shows no level, and a Racial power shows " Racial Power" instead of a number.
        If powerType = "Feature" Then
            TypeText = " " & powerType
        ElseIf powerType = "Racial" Then
            TypeText = " " & powerType & " Power"
        End If

        'Generate Just the Head
        PowerNameText = "<div style='height: 18px;text-align: left;padding-left: 4px; padding-right: 4px; color: #FFFFFF; background-color: #" & FreqColor & "'>" & _
        "<div style='padding-top: 1px; font: bold 10pt Verdana; float: left'>" & Name & "</div>" & _
        "<div style='padding-top: 4px; font: 7pt Verdana; float: right'>" & charClass & TypeText & "</div>" & _
        "</div>"


        'Begin Generation of the Header
        PowerNameText &= "<div style='text-align: left; padding-left: 4px; padding-top: 2px; padding-bottom: 2px;background-color: #CCCCCC; color: #000000; font: 8pt Times New Roman'><i>" & DescText & "</i></div>"

        Dim RangeDescription As String = ""
        ' A Personal range keeps its text unchanged, gets no description and never shows a Target
        ' line.
        If RangeText <> "Personal" Then
            ' The first word becomes the bold range keyword and the rest, if any, is shown in normal
            ' weight, so "Ranged 10" gives "Ranged" and "10". This line has to run before RangeText
            ' is overwritten below.
            RangeDescription = If(RangeText.Contains(" "), Split(RangeText, " ", Limit:=2)(1), "")
            RangeText = Split(RangeText, " ", Limit:=2)(0)
            If TargetText.Length > 0 Then
                TargetText = "Target: <span style='font-weight: normal'>" & TargetText & "</span><br/>"
            End If
        Else
            ' Clearing TargetText here means the wall check below always finds nothing for
            ' Personal powers.
            TargetText = ""
        End If

        If AtkDefText.Length > 0 Then
            AtkDefText = "Attack: <span style='font-weight: normal'>" & AtkDefText & "</span><br/>"
        End If

        If Requirement.Length > 0 Then
            ReqText = "Requirement: <span style='font-weight: normal'>" & Requirement & "</span><br/>"
        End If
        If Special.Length > 0 Then
            SpecialText = "Special: <span style='font-weight: normal'>" & Special & "</span><br/>"
        End If
        If Trigger.Length > 0 Then
            TriggerText = "Trigger: <span style='font-weight: normal'>" & Trigger & "</span><br/>"
        End If


        ' This runs after the label is added, so it matches a lowercase "wall" anywhere in the
        ' target text and removes the whole Target line.
        If TargetText.Contains("wall") Then
            TargetText = ""
        End If

        ' The optional lines always appear in this order: Requirement, Trigger, Target, Attack,
        ' Special. The HTMLFooter at the end closes only this block's div, not the outer wrapper.
        PowerNameText &= "<div style='color: #000000; text-align: left; padding-top: 2px; padding-left: 4px; padding-right: 4px;padding-bottom: 2px; font: bold 7pt Verdana'>" & Freq & SpecialStar & Source & SubTypes & _
                        "<br/>" & ActionType & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & RangeText & " <span style='font-weight: normal'>" & RangeDescription & "</span><br/>" & ReqText & TriggerText & TargetText & AtkDefText & SpecialText & HTMLFooter

        ' The Hit and Effect rows are grey and the Miss row is white, so the rows alternate when
        ' all three are present.
        If HitText.Length > 0 Then
            PowerNameText &= "<div style='text-align: left; padding-left: 5px; padding-top: 0px; padding-bottom: 1px;background-color: #CCCCCC; color: #000000; font: bold 7pt Verdana'>" & _
            "Hit: <span style='font-weight: normal'>" & HitText & "</span></div>"
        End If

        If MissText.Length > 0 Then
            PowerNameText &= "<div style='text-align: left; padding-left: 5px; padding-top: 0px; padding-bottom: 1px;background-color: #FFFFFF; color: #000000; font: bold 7pt Verdana'>" & _
            "Miss: <span style='font-weight: normal'>" & MissText & "</span></div>"
        End If

        If EffectText.Length > 0 Then
            PowerNameText &= "<div style='text-align: left; padding-left: 5px; padding-top: 0px; padding-bottom: 1px;background-color: #CCCCCC; color: #000000; font: bold 7pt Verdana'>" & _
            "Effect: <span style='font-weight: normal'>" & EffectText & "</span></div>"
        End If

        ' The second HTMLFooter closes the wrapper opened by HTMLHeader.
        GeneratedHTML &= PowerNameText
        GeneratedHTML &= HTMLFooter
        Return GeneratedHTML
    End Function

End Module

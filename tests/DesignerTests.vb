Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports HolidayWorkdayCalculator
Imports HolidayWorkdayCalculator.HolidayWorkdayCalculator
Imports HolidayWorkdayCalculator.HolidayWorkdayCalculator.HolidayWorkdayCalculator

''' <summary>
''' Tests the designer side of the holiday and workday activity: the proxy that lists output tokens,
''' renames tokens, and saves, loads and publishes its properties, plus the token editor and the
''' dialogs. Each test builds its Token List from the two shared tokens through the fixture helpers.
''' The proxy tests pass values as serialized strings. The WinForms tests drive the controls
''' directly and read the editor's saved Value back. Tests run one at a time because WinForms and
''' the licence store are shared.
''' </summary>
Public Class DesignerTests
    ''' <summary>
    ''' A fixed date with every check left at its default, so it yields both output tokens.
    ''' </summary>
    Private Shared ReadOnly Due As New TokenClass With {.Name = "Due", .DateValue = "2025-12-25"}
    ''' <summary>
    ''' Refers to Due through %(Due) and turns the holiday check off, so it yields only a workday
    ''' output.
    ''' </summary>
    Private Shared ReadOnly Start As New TokenClass With {.Name = "Start", .DateValue = "%(Due)", .HolidayCheck = False}

    <Fact>
    Public Sub OutputTokensFollowEachTokensChecks()
        Dim proxy As New HolidayWorkdayCalculatorActivityProxy With {.TokenList = TokenList(Due, Start)}
        ' Outputs come per token in list order, the workday output before the holiday one. Start
        ' adds no holiday output because its HolidayCheck is False.
        Assert.Equal({"Due_IsWorkday", "Due_IsHoliday", "Start_IsWorkday"}, proxy.GetOutputTokens().Select(Function(t) t.Name))

        ' With no Token List at all, the proxy gives an empty list.
        proxy.TokenList = Nothing
        Assert.Empty(proxy.GetOutputTokens())
    End Sub

    <Fact>
    Public Sub RenamedTokenIsFollowedInDateValuesOnly()
        Dim proxy As New HolidayWorkdayCalculatorActivityProxy With {.TokenList = TokenList(Due, Start)}
        Dim changes As Integer = 0
        AddHandler proxy.PropertyChanged, Sub() changes += 1

        ' Only the %(Due) reference inside Start's DateValue changes. Token names stay as they
        ' were, and one PropertyChanged is raised.
        proxy.RenameToken("Due", "Deadline")
        Assert.Equal({"2025-12-25", "%(Deadline)"}, Tokens(proxy.TokenList).Select(Function(t) t.DateValue))
        Assert.Equal({"Due", "Start"}, Tokens(proxy.TokenList).Select(Function(t) t.Name))
        Assert.Equal(1, changes)

        Dim before = proxy.TokenList
        ' No DateValue refers to Nowhere, so the very same string instance stays and no event is
        ' raised.
        proxy.RenameToken("Nowhere", "Else")
        Assert.Same(before, proxy.TokenList)
        Assert.Equal(1, changes)
    End Sub

    <Fact>
    Public Sub PropertiesAreWrittenReadAndPublished()
        Dim written As New HolidayWorkdayCalculatorActivityProxy With {.TokenList = TokenList(Due, Start)}
        Dim text As New StringBuilder()
        ' Save writes inside an enclosing element so the text is one well-formed element that Load
        ' can read.
        Using writer = XmlWriter.Create(text)
            writer.WriteStartElement("Activity")
            written.Save(writer)
            writer.WriteEndElement()
        End Using
        ' The stale value shows that Load replaces LicenseDialog. Written never set it, so it
        ' reads back as Nothing.
        Dim read As New HolidayWorkdayCalculatorActivityProxy With {.LicenseDialog = "stale"}
        Using reader = XmlReader.Create(New IO.StringReader(text.ToString()))
            read.Load(reader)
        End Using
        Assert.Equal(written.TokenList, read.TokenList)
        Assert.Null(read.LicenseDialog)

        read.LicenseDialog = "licence"
        Dim activity As New HolidayWorkdayCalculatorActivity()
        ' Publisher sets each published property on the activity by reflection, matching by name.
        read.Publish(New Publisher(activity))
        Assert.Equal(written.TokenList, activity.TokenList)
        Assert.Equal("licence", activity.LicenseDialog)
    End Sub

    <Fact>
    Public Sub EditControlShowsEachTokenAndSavesShowDetails()
        Using editor As New EditControl()
            editor.Value = TokenList(Due, Start)
            Assert.Equal({"Due", "Start"}, editor.uiControlsPanel.Controls.Cast(Of TokenControl)().Select(Function(c) c.TokenName()))
            Assert.Equal("Hide Details", editor.uiShowHideLinkLabel.Text)

            ' OnLinkClicked is protected on LinkLabel, so reflection raises the click as a user
            ' would on the first link.
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(editor.uiShowHideLinkLabel, {New LinkLabelLinkClickedEventArgs(editor.uiShowHideLinkLabel.Links(0))})

            ' The click turns ShowDetails from its default True to False, and this is stored in
            ' Value.
            Assert.False(ObjectSerializer.Deserialize(Of TokenCollection)(CStr(editor.Value)).ShowDetails)
            Assert.Equal("Show Details", editor.uiShowHideLinkLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveTokenLeavesTheOtherTokenInValue()
        Using editor As New EditControl()
            editor.Value = TokenList(Due, Start)
            editor.RemoveToken(CType(editor.uiControlsPanel.Controls(0), TokenControl))
            Assert.Equal({"Start"}, Tokens(CStr(editor.Value)).Select(Function(t) t.Name))
        End Using
    End Sub

    <Fact>
    Public Sub NewTokenDialogOffersTheFirstFreeNameAndRefusesEmptyOrDuplicateNames()
        ' The names already taken are Token 1 and Token 3, so the first free numbered name is
        ' Token 2.
        Using dialog As New TokenDialog(Nothing, New List(Of String) From {"Token 1", "Token 3"}, New TokenClass())
            dialog.Show()
            Assert.Equal("Token 2", dialog.uiTokenName.Text)

            ' Each invalid name disables OK and puts its reason on the error panel's tooltip.
            dialog.uiTokenName.Text = ""
            Assert.False(dialog.uiOkButton.Enabled)
            Assert.Equal("Token name cannot be empty", dialog.uiToolTip.GetToolTip(dialog.uiErrorPanel))
            dialog.uiTokenName.Text = "Token 3"
            Assert.False(dialog.uiOkButton.Enabled)
            Assert.Equal("Token name must be unique", dialog.uiToolTip.GetToolTip(dialog.uiErrorPanel))
            dialog.uiTokenName.Text = "Token 4"
            Assert.True(dialog.uiOkButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TokenDialogOkWritesEveryField()
        Dim token As New TokenClass With {.Name = "Due", .DateValue = "2025-12-25"}
        ' The only taken name is the token's own, so renaming it to Deadline clashes with nothing.
        Using dialog As New TokenDialog(Nothing, New List(Of String) From {"Due"}, token)
            dialog.Show()
            dialog.uiTokenName.Text = "Deadline"
            dialog.uiDateValueToken.Text = "%(Start)"
            dialog.uiWorkdayCheck.Checked = False
            dialog.uiHolidayCheck.Checked = False
            ' OK writes the fields back into the same TokenClass instance that was passed in.
            dialog.uiOkButton.PerformClick()
        End Using
        Assert.Equal("Deadline", token.Name)
        Assert.Equal("%(Start)", token.DateValue)
        Assert.False(CBool(token.WorkDayCheck))
        Assert.False(token.HolidayCheck)
    End Sub

    <Fact>
    Public Sub LicenseDialogShowsTheLicenceStatus()
        Using dialog As New LicenseDialog()
            dialog.Show()
            ' The expected text is built from the same licence status the dialog reports.
            Assert.Equal("License status: " & LicenseModule.CreateLicense().Status.ToString(), dialog.uiStatusLabel.Text)
        End Using
    End Sub
End Class

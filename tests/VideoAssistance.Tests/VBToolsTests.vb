''' <summary>The rules of VBTools that the jobs rest on: call states, file names, device lists, stored passwords.</summary>
Public Class VBToolsTests

    <Fact>
    Public Sub StateBitsAreSetTestedAndClearedOnce()
        Dim state As Integer = 0
        VBTools.SetState(state, 4)
        ' Setting a bit that is already set must leave the state unchanged, at 4 rather than 8.
        VBTools.SetState(state, 4)
        Assert.Equal(4, state)
        Assert.True(VBTools.IsState(state, 1, 4))
        Assert.False(VBTools.IsState(state, 1, 8))
        VBTools.UnSetState(state, 4)
        ' Clearing a bit that is already clear must also leave the state at 0.
        VBTools.UnSetState(state, 4)
        Assert.Equal(0, state)
    End Sub

    <Fact>
    Public Sub FileNamesRefuseCommaHyphenAndSlashes()
        ' IsFileNameValid returns a space when the name is acceptable, and otherwise returns the
        ' refused character it found.
        Assert.Equal(" "c, VBTools.IsFileNameValid("AB123CD"))
        Assert.Equal(" "c, VBTools.IsFileNameValid(""))
        For Each bad In {","c, "-"c, "/"c, "\"c}
            Assert.Equal(bad, VBTools.IsFileNameValid("AB" & bad & "12"))
        Next
    End Sub

    <Fact>
    Public Sub VehicleIdIsTheLastPartOfTheMediaName()
        ' The id is the text after the last hyphen, without folder or extension. A name with no
        ' hyphen gives its whole base name.
        Assert.Equal("XY12", VBTools.GetVehiculeIDFromFileName("C:\media\20261215-101500-XY12.jpg"))
        Assert.Equal("plain", VBTools.GetVehiculeIDFromFileName("plain.wmv"))
    End Sub

    <Fact>
    Public Sub DeviceListFillsTheComboUpToTheLimit()
        Dim combo As New ComboBox()
        VBTools.AssignListToComboBox(combo, "Cam A" & vbCrLf & "Cam B" & vbCrLf & "Cam C" & vbCrLf, 1)
        Assert.Equal({"Cam A", "Cam B", "Cam C"}, combo.Items.Cast(Of String)().ToArray())
        Assert.Equal(1, combo.SelectedIndex)
        ' The limit of 1 keeps only the first entry, and the requested index 5 lies outside the
        ' list, so nothing is selected.
        VBTools.AssignListToComboBox(combo, "Cam A" & vbCrLf & "Cam B" & vbCrLf, 5, 1)
        Assert.Equal(1, combo.Items.Count)
        Assert.Equal(-1, combo.SelectedIndex)
    End Sub

    <Fact>
    Public Sub StoredPasswordsComeBackAfterTwoPasses()
        ' SimpleCrypt is its own inverse, so applying it twice restores the original text.
        Dim stored = VBTools.SimpleCrypt("s3cret!")
        Assert.NotEqual("s3cret!", stored)
        Assert.Equal("s3cret!", VBTools.SimpleCrypt(stored))
    End Sub
End Class

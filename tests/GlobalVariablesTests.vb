' The module's state is shared by every test, so each test uses values of its own.
Public Class GlobalVariablesTests

    <Fact>
    Public Sub TestVariableKeepsWhatIsSet()
        TestVariable = "kept"
        Assert.Equal("kept", TestVariable)
    End Sub

    <Fact>
    Public Sub SubscribersHearEachRealChangeOnly()
        Dim calls As New List(Of String)
        ' Records each notification as "name=value", so both order and count can be checked.
        Dim callback As Action(Of String, Object) = Sub(name, value) calls.Add(name & "=" & value)
        SubscribeToPropertyChanged(callback)
        TestVariable = "first"
        ' Reassigning an equal value raises nothing, so the list keeps one entry.
        TestVariable = "first"
        Assert.Equal({"TestVariable=first"}, calls)

        ' Subscribing the same callback again registers it twice, so each later change is heard
        ' twice.
        SubscribeToPropertyChanged(callback)
        TestVariable = "second"
        Assert.Equal({"TestVariable=first", "TestVariable=second", "TestVariable=second"}, calls)
    End Sub

    <Fact>
    Public Sub SetIfChangedOverwritesOnlyADifferentValue()
        Dim original = "same"
        Dim field = original
        ' An equal string built as a separate instance returns False and leaves the original
        ' instance in place.
        Assert.False(SetIfChanged(New String("same".ToCharArray()), field))
        Assert.Same(original, field)

        Assert.True(SetIfChanged("other", field))
        Assert.Equal("other", field)
        ' Nothing differs from "other", so it counts as a change.
        Assert.True(SetIfChanged(Nothing, field))
        Assert.Null(field)
    End Sub

End Class

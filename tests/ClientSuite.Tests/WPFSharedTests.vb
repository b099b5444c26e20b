Imports Seldaro.WPF.Shared
Imports Seldaro.WPF.Shared.Attributes
Imports Xunit

Public Class WPFSharedTests

    <Fact>
    Public Sub RelayCommandPassesParameterAndAsksPredicate()
        Dim received As Object = Nothing
        ' The first command has no predicate, so CanExecute is True even for Nothing; the second
        ' allows only non-null parameters.
        Dim always As New RelayCommand(Sub(p) received = p)
        Dim guarded As New RelayCommand(Sub(p) received = p, Function(p) p IsNot Nothing)

        always.Execute("go")
        Assert.Equal("go", received)
        Assert.True(always.CanExecute(Nothing))
        Assert.False(guarded.CanExecute(Nothing))
        Assert.True(guarded.CanExecute(1))
        ' A null execute delegate is rejected when the command is constructed.
        Assert.Throws(Of ArgumentNullException)(Function() New RelayCommand(Nothing))
    End Sub

    <Fact>
    Public Sub TypedRelayCommandConvertsParameter()
        Dim total As Integer = 0
        ' With the predicate n > 0, CanExecute(Nothing) must return False for this Integer
        ' command; without a predicate, as with the String command below, CanExecute returns True.
        Dim add As New RelayCommand(Of Integer)(Sub(n) total += n, Function(n) n > 0)

        add.Execute(5)
        Assert.Equal(5, total)
        Assert.True(add.CanExecute(3))
        Assert.False(add.CanExecute(Nothing))
        Assert.True(New RelayCommand(Of String)(Sub(s) total = 0).CanExecute("x"))
        Assert.Throws(Of ArgumentNullException)(Function() New RelayCommand(Of Integer)(Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub LocalizedDescriptionReadsResourceTypeOrShowsKey()
        Dim resourceType As Type = GetType(Seldaro.WPF.Shared.My.Resources.Resources)

        ' A key found in the given resource type yields its resource text, while a missing key, or
        ' a type that is not a resource class, yields the key wrapped in double brackets.
        Assert.Equal("The EnumType property must be specified.", New LocalizedDescriptionAttribute("EnumTypeNotSet", resourceType).Description)
        Assert.Equal("[[NoSuchKey]]", New LocalizedDescriptionAttribute("NoSuchKey", resourceType).Description)
        Assert.Equal("[[EnumTypeNotSet]]", New LocalizedDescriptionAttribute("EnumTypeNotSet", GetType(String)).Description)
        ' ValueNotOfType must keep its {0} slot so callers can fill in the value.
        Assert.Contains("{0}", Seldaro.WPF.Shared.My.Resources.ValueNotOfType)
    End Sub

End Class

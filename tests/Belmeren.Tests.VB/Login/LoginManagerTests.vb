Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia
Imports Belmeren.Mivetia.Navigator
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' Runs in the Database collection, one at a time with the other database tests.
''' </summary>
<Collection("Database")>
Public Class LoginManagerTests

    <Fact>
    Public Sub SignsInTheOperatorWithTheRightPassword()
        ' Division 0001 with admin/admin is expected to sign in as operator 1 of 本社 with Admin
        ' authority.
        Dim manager As New LoginManager With {.Division = "0001", .UserId = "admin", .Password = "admin"}

        Assert.True(manager.Authenticate())
        Assert.Equal(1, manager.OperatorInfo.OperatorId)
        Assert.Equal("本社", manager.OperatorInfo.DivisionName)
        Assert.Equal(AuthorityType.Admin, manager.OperatorInfo.Authorities)
        Assert.Equal(Authority.Administrator, manager.OperatorInfo.AuthorityId)
    End Sub

    ''' <summary>
    ''' The three refusals: a wrong password, the right password in another case, and the right user
    ''' in division 0002.
    ''' </summary>
    <Theory>
    <InlineData("0001", "admin", "wrong")>
    <InlineData("0001", "admin", "ADMIN")>
    <InlineData("0002", "admin", "admin")>
    Public Sub RefusesAWrongPasswordOrDivision(division As String, userId As String, password As String)
        Dim manager As New LoginManager With {.Division = division, .UserId = userId, .Password = password}

        Assert.False(manager.Authenticate())
        ' A refused sign-in leaves OperatorId at 0 and sets ErrorMessage.
        Assert.Equal(0, manager.OperatorInfo.OperatorId)
        Assert.False(String.IsNullOrEmpty(manager.ErrorMessage))
    End Sub

    <Fact>
    Public Sub TheNavigatorMenuShowsOnlyWhatTheAuthoritiesAllow()
        Dim all = MenuElements.Create(1, AuthorityType.Admin)
        Dim orderOnly = MenuElements.Create(1, AuthorityType.Order)

        Assert.Equal(8, all.Count)
        ' Order authority keeps exactly two elements, 11000 then 10000, of the eight that Admin
        ' sees.
        Assert.Equal({11000, 10000}, orderOnly.Select(Function(element) element.Id))
        Dim order = orderOnly.First()
        ' The first element is not executed itself but leads to menu 11.
        Assert.False(order.IsExec)
        Assert.Equal(11, order.NextMenuId)
    End Sub

End Class

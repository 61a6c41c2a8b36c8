''' <summary>
''' Checks which vehicle and squad types a German Player takes from AddTypes for a given day and a
''' given set of army-type flags. Each test instance reads the two type lists once, through
''' FileHandlerXML, from Vehicles.xml and Squads.xml beside the test assembly. Every test builds a
''' fresh Player from those lists and then inspects VehicleTypes or SquadTypes by type name or by
''' category. The date theory brackets a last serving day: pz6e is expected on 31 August 1944 and
''' gone on 1 September 1944, while pz4g serves on both days and t34_0 on neither.
''' </summary>
Public Class AvailabilityTests
    Private ReadOnly vehicles As ArrayList = Read("Vehicles.xml", "/vehicles/vehicle")
    Private ReadOnly squads As ArrayList = Read("Squads.xml", "/squads/squad")

    <Theory>
    <InlineData("1944-08-31", True)>
    <InlineData("1944-09-01", False)>
    Public Sub VehiclesServeFromTheirFirstToTheirLastDay(ByVal day As String, ByVal expected As Boolean)
        Dim german As New Player(0, 1, Player.Germany)
        german.AddTypes(vehicles, squads, Date.Parse(day), Stage.AllFlags())

        Assert.Equal(expected, Types(german.VehicleTypes).Contains("pz6e"))
        Assert.True(Types(german.VehicleTypes).Contains("pz4g"))
        Assert.False(Types(german.VehicleTypes).Contains("t34_0"))
    End Sub

    <Fact>
    Public Sub OnlyTheTickedArmyTypesServe()
        Dim flags As ArrayList = Stage.AllFlags()
        ' Only entries 3 and 4 of the full flag list are cleared; the asserts below expect that to
        ' drop categories 0, 4 and 7 while 6 and 8 still serve.
        flags(3) = False
        flags(4) = False
        Dim german As New Player(0, 1, Player.Germany)
        german.AddTypes(vehicles, squads, New Date(1943, 1, 1), flags)

        Dim categories As New List(Of Integer)
        For Each type As EntityType In german.VehicleTypes
            categories.Add(type.category)
        Next
        Assert.DoesNotContain(0, categories)
        Assert.DoesNotContain(4, categories)
        Assert.DoesNotContain(7, categories)
        Assert.Contains(8, categories)
        Assert.Contains(6, categories)
    End Sub

    <Fact>
    Public Sub DatedSquadsServeInTheirRangeAndUndatedOnesAlways()
        Dim before As New Player(0, 1, Player.Germany)
        before.AddTypes(vehicles, squads, New Date(1942, 12, 31), Stage.AllFlags())
        Dim after As New Player(0, 1, Player.Germany)
        after.AddTypes(vehicles, squads, New Date(1943, 1, 1), Stage.AllFlags())

        ' Only the counts are compared: one more squad type is expected from 1 January 1943 than
        ' on the day before.
        Assert.Equal(2, before.SquadTypes.Count)
        Assert.Equal(3, after.SquadTypes.Count)
    End Sub

    ''' <summary>
    ''' Resolves the file against the test assembly's folder rather than the working directory,
    ''' loads it with ReadXML, and then returns the entity types found under the given XPath.
    ''' </summary>
    Private Shared Function Read(ByVal filename As String, ByVal path As String) As ArrayList
        Dim xml As New FileHandlerXML(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, filename))
        xml.ReadXML()
        Return xml.getEntityTypes(path)
    End Function

    ''' <summary>
    ''' Reduces the types to their type strings so the asserts can look a type up by name.
    ''' </summary>
    Private Shared Function Types(ByVal list As ArrayList) As List(Of String)
        Dim result As New List(Of String)
        For Each type As EntityType In list
            result.Add(type.type)
        Next
        Return result
    End Function
End Class

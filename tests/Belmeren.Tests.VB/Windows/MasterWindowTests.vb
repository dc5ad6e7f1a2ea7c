Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The material window's view model, and the data the driver group, transport type and traffic information windows keep.
''' </summary>
<Collection("Database")>
Public Class MasterWindowTests

    <Fact>
    Public Sub AMaterialIsAddedLastOfItsTypeThenUpdatedAndDeleted()
        Dim name = "資材" & NewId().ToString()
        Using New AnsweredDialogs("Belmeren.dss.Business.MaterialViewModel.Update01", "Belmeren.dss.Business.MaterialViewModel.Update02",
                                  "Belmeren.dss.Business.MaterialViewModel.Delete")
            Using vm As New MaterialViewModel With {.OperatorInfo = NewOperator()}
                ' DefaultIfEmpty(-1) makes the expected priority 0 when no cargo material exists
                ' yet, and last + 1 otherwise.
                Dim last = vm.Materials.Where(Function(m) m.MaterialType = MaterialType.Cargo).Select(Function(m) m.Priority).DefaultIfEmpty(-1).Max()
                vm.NewType = MaterialType.Cargo
                vm.NewName = name

                vm.AddCommand.Execute()

                Dim added = vm.Materials.Single(Function(m) m.Name = name)
                Assert.Equal(last + 1, added.Priority)
                ' A successful add clears NewName.
                Assert.Null(vm.NewName)

                added.Note = "更新した備考"
                vm.UpdateCommand.Execute()

                Assert.Equal("更新した備考", Convert.ToString(ReadSql("select note from m_material where material_id = @p0", added.Id)))

                Dim stored = vm.Materials.Single(Function(m) m.Id = added.Id)
                ' Delete is disabled until a material is checked.
                Assert.False(vm.DeleteCommand.CanExecute)
                stored.IsChecked = True
                vm.DeleteCommand.Execute()

                Assert.DoesNotContain(vm.Materials, Function(m) m.Id = added.Id)
                ' Materials are removed from the table, not flagged, so the count is 0.
                Assert.Equal(0L, Convert.ToInt64(ReadSql("select count(*) from m_material where material_id = @p0", added.Id)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AMaterialWithoutANameIsNotAdded()
        Using vm As New MaterialViewModel With {.OperatorInfo = NewOperator()}
            ' A name made only of spaces counts as empty.
            vm.NewName = "   "
            Assert.False(vm.AddCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub EditedDriverGroupsAreAddedUpdatedAndDeleted()
        ' Two separate loads are taken: one is the baseline, and the other is edited. Update
        ' compares the two to decide what to insert.
        Dim origins = DriverGroups.Create(NewOperator())
        Dim edited = DriverGroups.Create(NewOperator())
        Dim added As New DriverGroup With {.Name = "G" & NewId().ToString(), .OrderNo = 90}
        Dim removed As New DriverGroup With {.Name = "G" & NewId().ToString(), .OrderNo = 91}
        edited.Add(added)
        edited.Add(removed)
        DriverGroups.Update(edited, origins, NewOperator())
        ' Update writes the new group's id back onto the same object the test holds.
        Assert.NotEqual(0, added.GroupId)

        ' The second round uses a new baseline that already contains both groups. Removing one
        ' from the edited copy deletes it, and the flag change updates the other.
        Dim reloaded = DriverGroups.Create(NewOperator())
        Dim again = DriverGroups.Create(NewOperator())
        again.Remove(again.Single(Function(g) g.GroupId = removed.GroupId))
        again.Single(Function(g) g.GroupId = added.GroupId).IsSendMail = True
        DriverGroups.Update(again, reloaded, NewOperator())

        Dim stored = DriverGroups.Create(NewOperator())
        Assert.True(stored.Single(Function(g) g.GroupId = added.GroupId).IsSendMail)
        Assert.DoesNotContain(stored, Function(g) g.GroupId = removed.GroupId)
    End Sub

    <Fact>
    Public Sub EditedTransportTypesAreAddedAndDeleted()
        ' As with driver groups, Update takes the edited list and the list it was loaded from.
        Dim origins = TransportTypes.Create()
        Dim edited = TransportTypes.Create()
        Dim type As New TransportType With {.Name = "T" & NewId().ToString(), .OrderNo = 5}
        edited.Add(type)

        TransportTypes.Update(edited, origins, NewOperator())

        Assert.Contains(TransportTypes.Create(), Function(t) t.Id = type.Id AndAlso t.Name = type.Name)
        Dim withoutIt = TransportTypes.Create()
        Dim before = TransportTypes.Create()
        withoutIt.Remove(withoutIt.Single(Function(t) t.Id = type.Id))
        ' The baseline is taken after the insert, so leaving the type out of the edited list
        ' deletes it.
        TransportTypes.Update(withoutIt, before, NewOperator())
        Assert.DoesNotContain(TransportTypes.Create(), Function(t) t.Id = type.Id)
    End Sub

    <Fact>
    Public Sub APostIsListedAfterItIsAddedAndOnlyCheckedPostsAreDeleted()
        ' Both posts are stamped with the current time. Only the second is marked not public,
        ' which the load below checks.
        Dim kept As New Post With {.Message = "残す" & NewId().ToString(), .OperatorName = "担当", .IsPublic = True, .RegistDate = Date.Now}
        Dim deleted As New Post With {.Message = "消す" & NewId().ToString(), .OperatorName = "担当", .IsPublic = False, .RegistDate = Date.Now}
        Global.Belmeren.dss.Business.Posts.Insert(kept)
        Global.Belmeren.dss.Business.Posts.Insert(deleted)

        Dim loaded = Global.Belmeren.dss.Business.Posts.Create()
        Assert.False(loaded.Single(Function(p) p.Id = deleted.Id).IsPublic)
        loaded.Single(Function(p) p.Id = deleted.Id).IsChecked = True
        ' Delete is given the whole loaded list and removes only the checked post.
        Global.Belmeren.dss.Business.Posts.Delete(loaded)

        Dim stored = Global.Belmeren.dss.Business.Posts.Create()
        ' The unchecked post has to survive the delete.
        Assert.Contains(stored, Function(p) p.Id = kept.Id)
        Assert.DoesNotContain(stored, Function(p) p.Id = deleted.Id)
    End Sub

End Class

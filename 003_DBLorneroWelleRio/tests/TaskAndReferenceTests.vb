' Task and oTasks against tskTaskList, and ReferenceItem on a reference table made for the test.
Public Class TaskAndReferenceTests
    Inherits StandInTest

    ''' <summary>
    ''' AddTask saves a new task with Update(True) and then finds its id by matching the details
    ''' text with LIKE. Each test therefore gives its tasks distinct details.
    ''' </summary>
    Private Function AddTask(ByVal strDetails As String, ByVal datTarget As Date, ByVal intStatus As Integer) As Integer
        Dim objTask As New Task With {.PersonId = 5, .AssociatedType = "PRJ", .AssociatedID = 3, .TaskDetails = strDetails,
                                      .TargetDate = datTarget, .TaskStatus = intStatus, .TaskModifiedBy = 1, .TaskAdded = True}
        Assert.True(objTask.Update(True))
        Return CInt(Db.Scalar("SELECT tskTaskId FROM tskTaskList WHERE tskTaskDetails LIKE '" & strDetails & "'"))
    End Function

    <Fact>
    Public Sub TaskRetrieveUpdateDelete()
        ' Constructing oTasks with the connection comes before any New Task, and Task takes no
        ' connection of its own.
        Dim objTasks As New oTasks(False, Conn)
        Dim intId As Integer = AddTask("Order slates", #5/1/2024#, 0)

        Dim objTask As New Task
        ' Retrieve loads the task by id, including the person, details and target date checked
        ' below.
        Assert.True(objTask.Retrieve(intId))
        Assert.Equal("Order slates", objTask.TaskDetails)
        Assert.Equal(5, objTask.PersonId)
        Assert.Equal(#5/1/2024#, objTask.TargetDate)

        ' Status 1 is expected to be stored as tskTaskCompleted = 1.
        objTask.TaskStatus = 1
        objTask.TaskDetails = "Slates ordered"
        objTask.TaskModified = True
        ' Update with no argument saves this existing task, which is flagged TaskModified.
        Assert.True(objTask.Update())
        Assert.Equal(1, Count("tskTaskList WHERE tskTaskCompleted = 1 AND tskTaskDetails LIKE 'Slates ordered' AND tskTaskId = " & intId))

        ' Delete removes the row by id, leaving the table empty.
        Assert.True(objTask.Delete(intId))
        Assert.Equal(0, Count("tskTaskList"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub TasksRetrieveRelatedAndUpdate()
        Dim objTasks As New oTasks(False, Conn)
        Dim intEarly As Integer = AddTask("Survey", #4/1/2024#, 0)
        Dim intLate As Integer = AddTask("Strip roof", #6/1/2024#, 0)
        Dim intMiddle As Integer = AddTask("Scaffold", #5/1/2024#, 0)
        ' Budget has status 1, so the open-only read below leaves it out.
        AddTask("Budget", #3/1/2024#, 1)

        ' RetrieveRelated(0, 5) returns person 5's open tasks with the latest target date first.
        ' Passing True as well also brings back the completed task, giving 4.
        Dim colOpen As Collection = objTasks.RetrieveRelated(0, 5)
        Assert.Equal("Strip roof Scaffold Survey", String.Join(" ", colOpen.Cast(Of Task).Select(Function(t) t.TaskDetails)))
        Assert.Equal(4, objTasks.RetrieveRelated(0, 5, True).Count)
        ' A nonzero first argument returns just that one task.
        Assert.Equal("Scaffold", CType(Assert.Single(objTasks.RetrieveRelated(intMiddle).Cast(Of Task)), Task).TaskDetails)

        ' The returned collection is keyed by task id as text.
        Dim objTask As Task = CType(colOpen(CStr(intMiddle)), Task)
        objTask.TaskDetails = "Scaffold up"
        objTask.TaskModified = True
        ' The flagged task in the collection passed in is the one written back.
        Assert.True(objTasks.Update(intMiddle, False, 5, False, colOpen))
        Assert.Equal("Scaffold up", Db.Scalar("SELECT tskTaskDetails FROM tskTaskList WHERE tskTaskId = " & intMiddle))

        Dim colOne As Collection = objTasks.RetrieveRelated(intEarly)
        CType(colOne(CStr(intEarly)), Task).TaskDeleted = True
        ' A task flagged as deleted is removed, and the other three remain.
        Assert.True(objTasks.Update(intEarly, False, 5, False, colOne))
        Assert.Equal(0, Count("tskTaskList WHERE tskTaskId = " & intEarly))
        Assert.Equal(3, Count("tskTaskList"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub TasksUpdateWritesEveryFieldAndDeletesAnEditedTask()
        Dim objTasks As New oTasks(False, Conn)
        Dim colNew As New Collection
        colNew.Add(New Task With {.PersonId = 5, .TaskDetails = "Survey", .TargetDate = #4/1/2024#, .TaskPriority = "High",
                                  .TaskType = 2, .TaskModifiedBy = 1, .TaskAdded = True})
        ' A task flagged TaskAdded in a new collection is inserted when 0 and True are passed.
        Assert.True(objTasks.Update(0, True, 5, False, colNew))

        Dim objTask As Task = CType(Assert.Single(objTasks.RetrieveRelated(0, 5).Cast(Of Task)), Task)
        ' Reading the task back confirms that the target date, priority and type were all written.
        Assert.Equal(#4/1/2024#, objTask.TargetDate)
        Assert.Equal("High", objTask.TaskPriority)
        Assert.Equal(2, objTask.TaskType)

        Dim colOne As Collection = objTasks.RetrieveRelated(objTask.TaskId)
        ' colOne(1) takes the first item by position. The task is flagged both modified and
        ' deleted, and the test expects it deleted.
        With CType(colOne(1), Task)
            .TaskPriority = "Low"
            .TaskModified = True
            .TaskDeleted = True
        End With
        Assert.True(objTasks.Update(objTask.TaskId, False, 5, False, colOne))
        Assert.Equal(0, Count("tskTaskList"))
        AssertNoMessages()
    End Sub

    <Fact>
    Public Sub ReferenceItemAddsAndUpdatesItems()
        ' The table has an identity key, a name column named after the table, and mntItemDisabled.
        Assert.True(New DataHandler(False, Conn).ExecuteSqlScript(
            "CREATE TABLE mtgLevel (mtgLevelId INT IDENTITY(1,1) NOT NULL PRIMARY KEY, mtgLevel NVARCHAR(100) NULL, mntItemDisabled INT NULL)"))

        Dim objFirst As New ReferenceItem(False, Conn) With {.ReferenceName = "Board"}
        ' Update with id 0 and True inserts the item and sets ReferenceId to the new identity.
        Assert.True(objFirst.Update("mtgLevel", 0, 1, True))
        Dim objSecond As New ReferenceItem(False, Conn) With {.ReferenceName = "Committee"}
        Assert.True(objSecond.Update("mtgLevel", 0, 1, True))
        Assert.Equal(CInt(Db.Scalar("SELECT mtgLevelId FROM mtgLevel WHERE mtgLevel = 'Board'")), objFirst.ReferenceId)
        Assert.Equal(CInt(Db.Scalar("SELECT mtgLevelId FROM mtgLevel WHERE mtgLevel = 'Committee'")), objSecond.ReferenceId)

        objFirst.ReferenceName = "Main Board"
        objFirst.ReferenceDisabled = True
        ' Update with the existing id renames and disables the item. The test expects disabled
        ' stored as 1, the untouched item at 0, and one 'U' audit row for the changed item.
        Assert.True(objFirst.Update("mtgLevel", objFirst.ReferenceId, 1))
        Assert.Equal(1, Count("mtgLevel WHERE mtgLevel = 'Main Board' AND mntItemDisabled = 1 AND mtgLevelId = " & objFirst.ReferenceId))
        Assert.Equal(1, Count("mtgLevel WHERE mtgLevel = 'Committee' AND mntItemDisabled = 0"))
        Assert.Equal(1, Count("mntAuditTrail WHERE mntAuditTable = 'mtgLevel' AND mntAuditAction = 'U' AND mntAuditItemID = " & objFirst.ReferenceId))
        AssertNoMessages()
    End Sub

End Class

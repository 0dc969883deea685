Imports FYMCommon

' Consist changes: coupling two trains together and cutting one in two.
Public Class TrainConsistTests

    Private Shared ReadOnly Boxcar As New CarType With {.TypeID = CarTypeID.FromInt(4), .ParentTypeID = CarTypeID.FromInt(4), .Name = "Boxcar",
                                                        .Length = 60, .EmptyWeight = 65000, .LoadedWeight = 200000}

    ''' <summary>
    ''' A train of cars with the given names in train order, all heading the train's way.
    ''' </summary>
    Private Shared Function MakeTrain(ParamArray names As String()) As Train
        Dim trn As New Train
        For Each name As String In names
            trn.AddVehicleRear(New Car With {.Name = name, .CarType = Boxcar}, False, False)
        Next
        Return trn
    End Function

    Private Shared Function Names(trn As Train) As String()
        Return trn.Select(Function(v) v.Name).ToArray()
    End Function

    <Fact>
    Public Sub MergedTrainTakesTheOtherCarsBeyondTheCoupling()
        ' A's tail meets B's head: B's cars follow in their order, heading on as before.
        Dim a As Train = MakeTrain("L1", "C1", "C2")
        Dim b As Train = MakeTrain("C3", "C4")
        a.MergeWithTrain(b, a(2), b(0), True, False)

        Assert.Equal({"L1", "C1", "C2", "C3", "C4"}, Names(a))
        Assert.Equal(0, b.NumVehicles)
        Assert.Same(a, a(4).Train)
        Assert.Same(a(3), a(2).CarCoupledEnd2)
        Assert.Same(a(2), a(3).CarCoupledEnd1)
        Assert.True(a(3).IsAxle1DirForward AndAlso Not a(3).IsReversedInTrain)

        ' Head to head at A's front: D's cars go ahead of A, last first, turned to run A's way.
        Dim d As Train = MakeTrain("D1", "D2")
        a.MergeWithTrain(d, a(0), d(0), False, False)

        Assert.Equal({"D2", "D1", "L1", "C1", "C2", "C3", "C4"}, Names(a))
        Assert.Same(a(2), a(1).CarCoupledEnd1)
        Assert.True(a(0).IsReversedInTrain AndAlso Not a(0).IsAxle1DirForward AndAlso Not a(0).IsAxle2DirForward)
        Assert.True(a.All(Function(v) v.Train Is a))
    End Sub

    <Fact>
    Public Sub SplitTrainKeepsEachSideInOrder()
        Dim trn As Train = MakeTrain("L1", "C1", "C2", "C3", "C4")
        trn.Name = "M-RIVLAK-05"

        ' The new train takes the first car's side.
        Dim front As Train = trn.SplitTrainBetweenVehicles(trn(2), trn(3))
        Assert.Equal({"L1", "C1", "C2"}, Names(front))
        Assert.Equal({"C3", "C4"}, Names(trn))
        Assert.Equal("M-RIVLAK-05", front.Name)
        Assert.Same(front, front(2).Train)
        Assert.Null(front(2).CarCoupledEnd2)
        Assert.Null(trn(0).CarCoupledEnd1)
        Assert.Same(front(1), front(2).CarCoupledEnd1)

        ' Named the other way round, the cut takes the rear side.
        Dim rear As Train = front.SplitTrainBetweenVehicles(front(2), front(1))
        Assert.Equal({"C2"}, Names(rear))
        Assert.Equal({"L1", "C1"}, Names(front))

        ' Cutting at the leading car, as the hump does, takes that car alone.
        Dim humped As Train = trn.SplitTrainAtVehicle(trn.FirstVehicle, False)
        Assert.Equal({"C3"}, Names(humped))
        Assert.Equal({"C4"}, Names(trn))
    End Sub
End Class

''' <summary>
''' Comparison functions for List.Sort over Person and SeriesPlayer; most fall back to ID on ties.
''' ComparePlQual multiplies QualTime by 1 for a named player and by 0 for an empty Name, so unnamed
''' entries sort ahead of any positive time. ComparePlFinish orders by laps descending, with DQ
''' taking 2000 laps off and a Nothing Name adding 2000, then by race time, then by ID.
''' CompareRunLap sorts descending. CompareDriversRank sorts by Point(0) descending and, only when
''' both players have positive points, breaks ties by win count and then by points per Num_Part.
''' </summary>
Module Module2
  Public Function ComparePlID(ByVal x As Person, ByVal y As Person) As Integer
    Return x.ID.CompareTo(y.ID)
  End Function

  Public Function ComparePlQualID(ByVal x As Person, ByVal y As Person) As Integer
    Return x.PosQual.CompareTo(y.PosQual)
  End Function
  Public Function ComparePlGridPosID(ByVal x As Person, ByVal y As Person) As Integer
    Return x.PosStart.CompareTo(y.PosStart)
  End Function
  Public Function ComparePlFinishID(ByVal x As Person, ByVal y As Person) As Integer
    Return x.PosFinish.CompareTo(y.PosFinish)
  End Function
  Public Function ComparePlBestID(ByVal x As Person, ByVal y As Person) As Integer
    Return x.PosBestlap.CompareTo(y.PosBestlap)
  End Function
  Public Function ComparePlQual(ByVal x As Person, ByVal y As Person) As Integer
    Dim retVal As Integer
    retVal = CDec(x.QualTime * -CType((x.Name <> ""), Int16)).CompareTo(CDec(y.QualTime * -CType((y.Name <> ""), Int16)))
    If retVal = 0 Then retVal = x.ID.CompareTo(y.ID)
    Return retVal
  End Function
  Public Function ComparePlFinish(ByVal x As Person, ByVal y As Person) As Integer
    Dim Run1 As Integer = x.Run + CType((x.Retire = "DQ"), Integer) * 2000 _
                               - CType((x.Name Is Nothing), Integer) * 2000

    Dim Run2 As Integer = y.Run + CType((y.Retire = "DQ"), Integer) * 2000 _
                               - CType((y.Name Is Nothing), Integer) * 2000

    Dim retVal As Integer = Run2.CompareTo(Run1)
    If retVal = 0 Then
      retVal = x.RaceTime.CompareTo(y.RaceTime)
      If retVal = 0 Then retVal = x.ID.CompareTo(y.ID)
    End If
    Return retVal
  End Function
  Public Function ComparePlBest(ByVal x As Person, ByVal y As Person) As Integer
    Dim retVal As Integer = x.BestTime.CompareTo(y.BestTime)
    If retVal = 0 Then retVal = x.ID.CompareTo(y.ID)
    Return retVal
  End Function


  Public Function CompareRunLap(ByVal x As SeriesPlayer, ByVal y As SeriesPlayer) As Integer
    Dim retval As Integer = y.Num_Lap.CompareTo(x.Num_Lap)
    If retval = 0 Then retval = y.RunLength.CompareTo(x.RunLength)
    Return retval
  End Function

  Public Function CompareDriversRank(ByVal x As SeriesPlayer, ByVal y As SeriesPlayer) As Integer
    Dim retVal As Integer = y.Point(0).CompareTo(x.Point(0))
    If (x.Point(0) > 0) And (y.Point(0) > 0) Then
      If retVal = 0 Then
        Dim x_win As Integer
        Dim y_win As Integer
        For Each jj In x.Win
          If jj = True Then x_win += 1
        Next
        For Each jj In y.Win
          If jj = True Then y_win += 1
        Next

        retVal = y_win.CompareTo(x_win)
        If retVal = 0 Then
          retVal = (y.Point(0) / y.Num_Part).CompareTo(x.Point(0) / x.Num_Part)
        End If

      End If
    End If
    Return retVal
  End Function

End Module

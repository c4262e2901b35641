Public Class clsEngine

    Private Shared _Singleton As clsEngine
    Public Shared ReadOnly Property Singleton As clsEngine
        Get
            If IsNothing(_Singleton) Then
                _Singleton = New clsEngine
            End If

            Return _Singleton
        End Get
    End Property

    Delegate Sub DailyUpdateEventHandler()
    Event DailyUpdate As DailyUpdateEventHandler
    Private _NextDailyUpdate As Date

    Public Function fncUpdate() As Boolean ' Fires every tick from the timer
        subAddTick()

        'check to see if it is a new day
        If gAmountOfDaysToAdd > 0 Then
            ' One queued day per tick; 5 queued days take 5 ticks.
            clsEntities.Singleton.subAddOneDayToDate()
            clsUserInterface.Singleton.gMainForm.subDisplayDaysLeftToAdd(gAmountOfDaysToAdd)
            gAmountOfDaysToAdd -= 1
        End If

        ' Also true on every idle tick, so the form is re-enabled each tick.
        If gAmountOfDaysToAdd = 0 Then
            clsUserInterface.Singleton.gMainForm.IsEnabled = True
            clsUserInterface.Singleton.gMainForm.subDisplayDaysLeftToAdd(gAmountOfDaysToAdd)
        End If

        ' Compare the date in the game to determine if the daily update should fire
        If clsEntities.Singleton.DateOfGame >= _NextDailyUpdate Then
            ' This is where the code goes for the daily update
            RaiseEvent DailyUpdate()
            Beep() ' This allows me to hear when a daily update happens.
            ' Based on the game date, not the old deadline, so one DailyUpdate fires per tick.
            _NextDailyUpdate = clsEntities.Singleton.DateOfGame.AddDays(1)

            'Pause for 100 milliseconds (10th of a second) so the timer can complete its action
            System.Threading.Thread.Sleep(100)

            ' Day changed, force the screen to redraw
            clsUserInterface.Singleton.gMainForm.subDrawScreen()

        End If

        Return True
    End Function

    Public Sub subInitialize()
        ' Nothing for a Date is Date.MinValue, so the next fncUpdate always raises DailyUpdate.
        _NextDailyUpdate = Nothing

    End Sub

    Private giTicks As Integer
    Public gAmountOfDaysToAdd As Integer
    Private Sub subAddTick()
        Static iLastSecond As Integer = 0
        Dim iCurrentSecond As Integer
        ' giTicks counts ticks per second; when the second changes the count is shown and restarted
        ' at 1, counting this tick.
        iCurrentSecond = Now.Second

        If iLastSecond <> iCurrentSecond Then
            iLastSecond = iCurrentSecond
            clsUserInterface.Singleton.gMainForm.subDisplayFrameRate(giTicks)
            giTicks = 1
            Return
        End If

        giTicks += 1


    End Sub

    Private Sub subLoadMap()
        Stop

    End Sub

End Class

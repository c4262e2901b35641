''' <summary>
''' Starts the program and holds its two windows and the timer that drives the engine.
''' </summary>
Public Class clsUserInterface

    Private Shared _Singleton As clsUserInterface
    Public Shared ReadOnly Property Singleton As clsUserInterface
        Get
            If IsNothing(_Singleton) Then
                _Singleton = New clsUserInterface
            End If

            Return _Singleton
        End Get
    End Property

    Public gMainForm As frmMain
    Public gMapEditorForm As frmMapEditor
    Private WithEvents gTimer As Timer

    ''' <summary>
    ''' Loads the world from files, then creates the forms and starts the timer.
    ''' </summary>
    Public Sub subInitiate()
        clsEntities.Singleton.subInitiate()
        clsEngine.Singleton.subInitialize()

        gMainForm = New frmMain
        gMapEditorForm = New frmMapEditor
        gMapEditorForm.subInitialize()
        gMainForm.subInitialize(Me)

        gTimer = New Timer
        gTimer.Start()
    End Sub

    Private Sub gTimer_Tick(sender As Object, e As EventArgs) Handles gTimer.Tick
        clsEngine.Singleton.fncUpdate()
    End Sub
End Class

''' <summary>
''' Starts the program once for all tests, the way fMain starts it (gBase.ApplicationOpen): the
''' trial's licence prompt is answered No, as an evaluating user does.
''' </summary>
Public Class AppFixture
    Friend ReadOnly Opened As Boolean

    Public Sub New()
        Dialogs.Answer("No")
        Opened = gBase.ApplicationOpen()
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class

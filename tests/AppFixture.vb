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

<CollectionDefinition("App"), ClearAnswers>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class

''' <summary>
''' Each test starts with no answers left over from a test before it that failed.
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class ClearAnswersAttribute
    Inherits Sdk.BeforeAfterTestAttribute

    Public Overrides Sub Before(methodUnderTest As Reflection.MethodInfo)
        Dialogs.Clear()
        Steps.Clear()
    End Sub
End Class

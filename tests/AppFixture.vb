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

''' <summary>
''' What the tests of pages share: a page opened as its button opens it, and the controls of a window.
''' </summary>
Friend Module Pages
    Friend Function Page(tableName As String) As objTbl
        gBase.OpenNextPage(tableName)
        Application.DoEvents()
        Dim wasInitialized As Boolean
        Return If(gApp.ReferenceToTableObject(tableName), gBase.ReferenceToTableObject(wasInitialized, tableName))
    End Function

    Friend Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each inner In AllControls(c)
                Yield inner
            Next
        Next
    End Function
End Module

Imports System.Threading
Imports Bridalio.Shared
Imports Bridalio.Shared.Util
Imports Xunit

Public Class SingleInstanceControllerTests

    ''' <summary>
    ''' The first controller owns the lock; a second one for the same lock is not first and hands
    ''' its arguments over, and the first raises ArgumentsReceived with them.
    ''' </summary>
    <Fact>
    Public Sub SecondStartHandsItsArgumentsToTheFirst()
        Dim lockName As String = "test-" & Guid.NewGuid().ToString("N") & ".lock"
        Dim received As String() = Nothing
        Dim gotArguments As New ManualResetEventSlim(False)
        Using first As New BxSingleInstanceController(lockName)
            AddHandler first.ArgumentsReceived,
                Sub(sender, e)
                    received = e.Data.ToArray()
                    gotArguments.Set()
                End Sub
            Assert.True(first.IsFirstInstance())

            Using second As New BxSingleInstanceController(lockName)
                Assert.False(second.IsFirstInstance())
                second.SendArgumentsToRunningInstance(New String() {"/open", "a b.hex"})
            End Using

            Assert.True(gotArguments.Wait(TimeSpan.FromSeconds(10)))
            Assert.Equal(New String() {"/open", "a b.hex"}, received)
        End Using
    End Sub

End Class

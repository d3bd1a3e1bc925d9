Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test works on its own copy of the shipped empty database, opened the way the program
''' opens it: DB.DoConnect reads the Database settings. The settings live in the temporary HOME
''' that the test command sets.
''' </summary>
Public MustInherit Class DatabaseTest
    Implements IDisposable

    Protected ReadOnly DatabasePath As String = CopyEmptyDatabase()
    ''' <summary>The text of each message box answered by WithDialogs, in order.</summary>
    Protected ReadOnly Messages As New List(Of String)

    Protected Sub New()
        SaveSetting("Manufacturing", "Database", "Type", "SQL Server CE")
        SaveSetting("Manufacturing", "Database", "Path", DatabasePath)
        SaveSetting("Manufacturing", "HidePrompts", "Tutorial", "1")
        DB.Close()
        DataStore.ClearDataStore()
        ' The inventory is read first, as the program does when it starts, and the suppliers, as
        ' every window that makes one has done.
        Assert.Empty(DataStore.Inventory)
        Assert.Empty(DataStore.Suppliers)
    End Sub

    Protected Shared Function CopyEmptyDatabase() As String
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".sdf")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(DatabaseTest).Assembly.Location), "Manufacturing.sdf"), strPath)
        Return strPath
    End Function

    ''' <summary>The program's main window, the default instance that the other forms use.</summary>
    Protected ReadOnly Property MainForm As frmMain
        Get
            Return Global.Manufacturing.My.MyProject.Forms.frmMain
        End Get
    End Property

    Protected Function Scalar(ByVal SQL As String) As Object
        Return DB.SQLExecuteScalar(SQL)
    End Function

    ''' <summary>
    ''' Runs Action; each modal message box or dialog that it opens is handed to Respond, which must
    ''' close it. A message box's text is added to Messages first.
    ''' </summary>
    Protected Sub WithDialogs(ByVal Action As Action, ByVal Respond As Action(Of Form))
        ' Only the topmost dialog is answered; one that is being answered may open another.
        Dim Answering As New List(Of Form)
        Dim Failure As Exception = Nothing
        Dim Answered As New List(Of Form)
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                 If frm Is Nothing OrElse Answering.Contains(frm) Then Return
                                 Answering.Add(frm)
                                 Answered.Add(frm)
                                 Dim fld = frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                 If fld IsNot Nothing Then Messages.Add(fld.GetValue(frm))
                                 ' Answered from the message queue, not inside Tick, so that this timer
                                 ' also answers a dialog that the answer opens.
                                 frm.BeginInvoke(New MethodInvoker(Sub()
                                                                       Try
                                                                           Respond(frm)
                                                                       Catch ex As Exception
                                                                           ' A failed answer closes the dialog rather than leave the run waiting.
                                                                           Failure = ex
                                                                           frm.Close()
                                                                       End Try
                                                                       Answering.Remove(frm)
                                                                   End Sub))
                             End Sub
        tmr.Start()
        Try
            Action()
        Finally
            tmr.Dispose()
            ' Closed dialogs are disposed here, on this thread, not later by the finalizer.
            For Each frm As Form In Answered
                frm.Dispose()
            Next
        End Try
        If Failure IsNot Nothing Then Throw New Exception("Answering a dialog failed", Failure)
    End Sub

    ''' <summary>Pumps the message queue until Done holds, for work that the program times.</summary>
    Protected Shared Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Deadline As Date = Now.AddSeconds(5)
        Do Until Done() OrElse Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(Done())
    End Sub

    ''' <summary>The texts of the nodes of a tree level, in order.</summary>
    Protected Shared Function Texts(ByVal Nodes As TreeNodeCollection) As String()
        Return Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>Clicks the button of a message box or dialog whose text is Caption.</summary>
    Protected Shared Sub Click(ByVal frm As Form, ByVal Caption As String)
        For Each ctl As Control In frm.Controls
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = Caption Then
                CType(ctl, Button).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No button " & Caption & " on " & frm.Text)
    End Sub

    ''' <summary>Calls a form's private event handler, as the event would.</summary>
    Protected Shared Sub Raise(ByVal Target As Object, ByVal Handler As String, ByVal ParamArray Args() As Object)
        Target.GetType.GetMethod(Handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(Target, Args)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Closing the main window stops its timers and closes its windows, as on leaving the program.
        For Each frm As frmMain In Application.OpenForms.OfType(Of frmMain).ToList()
            frm.Close()
        Next
        Global.Manufacturing.My.MyProject.Forms.frmMain = Nothing
        DB.Close()
        DataStore.ClearDataStore()
        File.Delete(DatabasePath)
    End Sub
End Class

Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Net

''' <summary>
''' The server path of Data › Open Database, against the SQL Server stand-in (stubs/SqlServer) that
''' each test starts on a free port of this machine with its own data folder.
''' </summary>
Public Class SqlServerTests
    Inherits DatabaseTest

    Private ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(DataFolder)
        Dim Listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Dim Exe As String = Path.Combine(Path.GetDirectoryName(GetType(SqlServerTests).Assembly.Location), "SqlServer.exe")
        Server = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ -data """ & DataFolder & """ -user sa -password secret -port " & Port & " -browserport 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
    End Sub

    ''' <summary>A server database made from the shipped empty one, with the rows that SQL adds.</summary>
    Private Sub ServerDatabase(ByVal Name As String, ByVal SQL As String)
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(SqlServerTests).Assembly.Location), "Manufacturing.sdf"), Path.Combine(DataFolder, Name & ".sdf"))
        Using Conn As New SqlCeConnection("Data Source=" & Path.Combine(DataFolder, Name & ".sdf"))
            Conn.Open()
            For Each Statement As String In Split(SQL, ";")
                Call New SqlCeCommand(Statement, Conn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Fills in the Open Database dialog for the stand-in's database Name and connects.</summary>
    Private Sub ConnectTo(ByVal frm As frmDB, ByVal Name As String)
        frm.optServer.Checked = True
        frm.txtServer.Text = "localhost," & Port
        frm.txtDatabase.Text = Name
        frm.optUserIDPwd.Checked = True
        frm.txtUserID.Text = "sa"
        frm.txtPwd.Text = "secret"
        frm.btnConnect.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenDatabaseLoadsTheTreeAndAssembliesFromTheServer()
        ServerDatabase("Manufacturing", "Insert Into Category (Name) Values ('Hardware');" &
                       "Insert Into Part (Name, Category, Stock) Values ('Bolt', 1, 100);" &
                       "Insert Into Part (Name, Category) Values ('Frame', 1);" &
                       "Insert Into Part (Name, Category) Values ('Gadget', 1);" &
                       "Insert Into AssemblyPart (Quantity, Part, Parent) Values (4, 1, 2);" &
                       "Insert Into AssemblyPart (Quantity, Part, Parent) Values (2, 2, 3);" &
                       "Insert Into Supplier (Name) Values ('Acme');" &
                       "Insert Into PartSupplier (Part, Supplier, [Index], Cost) Values (1, 1, 1, 0.5);" &
                       "Insert Into PartSupplier (Part, Supplier, [Index], Cost) Values (1, 1, 0, 0.25)")
        MainForm.Show()

        WithDialogs(Sub() MainForm.tsmiDataOpen.PerformClick(), Sub(frm) ConnectTo(frm, "Manufacturing"))

        Assert.IsType(Of SqlClient.SqlConnection)(DB.Conn)
        Assert.Equal("Hardware", MainForm.trv.Nodes(0).Text)
        Assert.Equal({"Bolt", "Frame", "Gadget"}, Texts(MainForm.trv.Nodes(0).Nodes))
        ' The recursive query loads the whole assembly, each part with its first supplier's cost.
        Dim Gadget As Part = MainForm.trv.Nodes(0).Nodes(2).Tag
        Dim Frame As AssemblyPart = Gadget.Children.Single()
        Assert.Equal(2.0, Frame.Quantity)
        Assert.Equal({"Bolt"}, Frame.Part.Children.Select(Function(c) c.Part.Name).ToArray())
        Assert.Equal(100.0, Frame.Part.Children(0).Part.Stock)
        Assert.Equal(0.25F, Frame.Part.Children(0).Part.Cost)
        ' A batch that fails part way is not sent again, so its first statement is done once.
        Assert.Throws(Of SqlClient.SqlException)(Sub() DB.SQLExecute("Insert Into Supplier (Name) Values ('Bolt Co'); Insert Into PartSupplier (Part, Supplier) Values (99, 99)"))
        Assert.Equal(1, Scalar("Select Count(*) From Supplier Where Name = 'Bolt Co'"))
    End Sub

    <Fact>
    Public Sub AnUnlicensedProgramIsRefusedAServerDatabaseOfFiftyParts()
        ServerDatabase("Full", String.Join(";", Enumerable.Range(1, 50).Select(Function(i) "Insert Into Part (Name) Values ('Part " & i & "')")))
        ServerDatabase("Manufacturing", "Insert Into Part (Name) Values ('Bolt')")
        MainForm.Show()
        Dim Dialogs As Integer = 0

        ' No brings the Open Database dialog back; it is cancelled.
        WithDialogs(Sub() MainForm.tsmiDataOpen.PerformClick(),
                    Sub(frm)
                        If TypeOf frm IsNot frmDB Then
                            Click(frm, "No")
                        ElseIf Dialogs = 0 Then
                            Dialogs += 1
                            ConnectTo(frm, "Full")
                        Else
                            frm.Close()
                        End If
                    End Sub)
        ' The refused database is not kept: the next use asks again, and another one is chosen.
        Dim Parts As Object = Nothing
        WithDialogs(Sub() Parts = Scalar("Select Count(*) From Part"),
                    Sub(frm) If TypeOf frm Is frmDB Then ConnectTo(frm, "Manufacturing") Else Click(frm, "No"))

        Assert.Equal(2, Messages.Count)
        Assert.All(Messages, Sub(m) Assert.StartsWith("The unlicensed version of this software is limited to a maximum of 50 parts in a server database.", m))
        Assert.Equal(1, Parts)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Server.Kill()
        Server.WaitForExit()
        Directory.Delete(DataFolder, True)
    End Sub
End Class

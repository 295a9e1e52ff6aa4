Imports System.Data.Odbc
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports Xunit

''' <summary>
''' MainForm's tree, status and device helpers, called on a MainForm whose designer has not run
''' (only the fields a helper uses are set), against the database pdutest_gui made from the
''' wizard's own schema.
''' </summary>
Public Class PduMainFormTests
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function NewMainForm() As MainForm
        Dim f As MainForm = CType(FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        ' No constructor runs, so the designer's controls and handlers do not exist; each helper
        ' tested here may touch only NavigationTree and the fields a test sets itself.
        GC.SuppressFinalize(f)
        ' NavigationTree is a non-public property, so this gives the helpers a real, empty
        ' TreeView to add nodes to.
        GetType(MainForm).GetProperty("NavigationTree", Flags).SetValue(f, New TreeView(), Nothing)
        Return f
    End Function

    Private Shared Function Tree(ByVal f As MainForm) As TreeView
        Return CType(GetType(MainForm).GetProperty("NavigationTree", Flags).GetValue(f, Nothing), TreeView)
    End Function

    Private Shared Function Run(ByVal f As MainForm, ByVal name As String, ParamArray args() As Object) As Object
        ' Only non-public instance members are found with Flags, so a public or shared MainForm
        ' method would come back as Nothing and the call would fail.
        Return GetType(MainForm).GetMethod(name, Flags).Invoke(f, args)
    End Function

    <Fact>
    Public Sub TreeLookup_ExactOrByPrefix()
        Dim f As MainForm = NewMainForm()
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        nodes.Add("127.0.3.10")
        nodes.Add("127.0.3.1")
        nodes.Add("Bank1:Rack A/")

        ' With False only an exact text matches, so index 1 wins over index 0; with True the first
        ' node that starts with the text wins, which is index 0 here.
        Assert.Same(nodes(1), Run(f, "GetTreeNodeByText", nodes, "127.0.3.1", False))
        Assert.Same(nodes(0), Run(f, "GetTreeNodeByText", nodes, "127.0.3.1", True))
        Assert.Same(nodes(2), Run(f, "GetTreeNodeByText", nodes, "Bank1:", True))
        Assert.Null(Run(f, "GetTreeNodeByText", nodes, "Bank1:", False))

        Run(f, "tnTextRemove", nodes, "127.0.3.1")
        Assert.Equal(2, nodes.Count)
        Assert.Equal("127.0.3.10", nodes(0).Text)
    End Sub

    <Fact>
    Public Sub StatusLetters_MapToTheIconOfTheirState()
        Dim f As MainForm = NewMainForm()
        ' The empty letter is listed to show that a status with no letter gets the same icon, 3,
        ' as L, Q and P.
        Dim expect As New Dictionary(Of String, Integer) From {
            {"N", 0}, {"W", 1}, {"T", 1}, {"H", 1}, {"O", 2}, {"L", 3}, {"Q", 3}, {"P", 3}, {"", 3}}
        For Each kv As KeyValuePair(Of String, Integer) In expect
            Assert.Equal(kv.Value, CInt(Run(f, "getImageToDevStatusMapping", kv.Key)))
        Next
    End Sub

    <Fact>
    Public Sub KnownDevice_NewAddressAndGroup_ReachDatabaseAndTree()
        Dim db As New OdbcConnectionWrapper
        DaoDb.Create(db, "pdutest_gui")

        Dim f As MainForm = NewMainForm()
        f.daoDev = New DaoDevice()
        f.daoDev.setDB(db, False)
        Dim d As Device = f.daoDev.newDevice()
        ' The tree mirrors this device under "All" and under "g1", with a bank node under the g1
        ' copy, so the move below can show that children travel with it.
        d.setMac("00:11:22:33:55:01") : d.setIp("127.0.3.1") : d.setGroupname("g1")
        f.daoDev.persist(d)

        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        nodes.Add("All").Nodes.Add("127.0.3.1")
        nodes.Add("g1").Nodes.Add("127.0.3.1").Nodes.Add("Bank1:a/")
        nodes.Add("g2")

        Run(f, "update_device_with_ip", "00:11:22:33:55:01", "127.0.3.1", "127.0.3.2")
        Assert.Equal("127.0.3.2", f.daoDev.getItemByMac("00:11:22:33:55:01").getIp())
        Assert.Equal("127.0.3.2", nodes(0).Nodes(0).Text)
        Assert.Equal("127.0.3.2", nodes(1).Nodes(0).Text)

        ' Moving to g2 empties g1, which then takes image 3, and rebuilds the device under g2 with
        ' its bank node.
        Run(f, "update_device_with_group", "127.0.3.2", "g1", "g2")
        Assert.Equal("g2", f.daoDev.getItemByMac("00:11:22:33:55:01").getGroupname())
        Assert.Equal(0, nodes(1).Nodes.Count)
        Assert.Equal(3, nodes(1).ImageIndex)
        Assert.Equal("127.0.3.2", nodes(2).Nodes(0).Text)
        Assert.Equal("Bank1:a/", nodes(2).Nodes(0).Nodes(0).Text)
        db.Connection.Close()
    End Sub
End Class

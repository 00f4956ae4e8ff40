''' <summary>Job 1 and 2: the plug-in window and its report tree.</summary>
<Collection("UI")>
Public Class TreeTests
    Public Sub New()
        ' Reset runs before each fact because xUnit makes a new instance for every test.
        Reset()
    End Sub

    <Fact>
    Public Sub OpensWithTheUsersModulesAndTheirReports()
        Login(100, "Brandschutz", "Kostenstellen")
        ' The asserted lists include neither FM_Flaechen nor BRANDDirekt_X.
        ReportFiles("BRAND_Liste.rdlc", "KOSTEN_Jahr.rdlc", "KOSTEN_Monat.rdlc", "FM_Flaechen.rdlc", "BRANDDirekt_X.rdlc")
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()

        ' Under the root node, the modules show display names, not the granted names, for example
        ' Kostenstellen becomes Kostenmanagement.
        Dim modules As TreeNodeCollection = Tree(main).Nodes(0).Nodes
        Assert.Equal({"Brandschutzmanagement", "Kostenmanagement"}, modules.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal({"Liste", "Brandschutzbuch - Rundgang Mangel (Summe)", "Gesamtübersicht Brandschutzbuch"}, Node(modules, "Brandschutzmanagement").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        ' Only these children are sorted, because the test fixes no order for them.
        Assert.Equal({"Jahr", "Monat"}, Node(modules, "Kostenmanagement").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t).ToArray())
        Assert.Equal("Berichtsmanagement", CType(Find(Of Panel)(main, "panTop").Controls(0), TORTERIO.PlugInLib.ucHeader).Title)
    End Sub
End Class

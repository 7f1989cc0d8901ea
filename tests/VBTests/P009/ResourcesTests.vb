Imports System.Globalization
Imports System.Resources
Imports Xunit

Namespace P009
    ' The parts reach 009's classes as Global.My.Resources.<Class>; each class finds its strings
    ' under the base name SmartSiteUtility.<Class> in 009's assembly.
    Public Class ResourcesTests
        <Fact>
        Public Sub ResourceStringsAreFoundThroughTheirClasses()
            Assert.Equal("Standard", Global.My.Resources.Res_Common.Res_Standard)
            Assert.Contains("20", String.Format(Global.My.Resources.FormGraphSetting_Res.Res_Warn_Width1, 10, 20))

            Dim classes = GetType(Global.My.Resources.Res_Common).Assembly.GetTypes().Where(Function(t) t.Namespace = "My.Resources").ToList()
            Assert.Equal(17, classes.Count)
            For Each t As Type In classes
                Dim rm = DirectCast(t.GetProperty("ResourceManager").GetValue(Nothing), ResourceManager)
                Assert.NotNull(rm.GetResourceSet(CultureInfo.InvariantCulture, True, False))
            Next
        End Sub
    End Class
End Namespace

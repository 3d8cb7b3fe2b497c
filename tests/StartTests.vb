Public Class StartTests
    Inherits FormTests

    <Test>
    Public Sub Test8ShowsWithLineKinds()
        Dim f = Show(Of test8.Form1)()
        Dim kinds As ComboBox = Member(f, "線の種類")
        Assert.IsTrue(f.Visible)
        CollectionAssert.AreEqual({"線の種類", "実線", "点線", "見えない線"}, kinds.Items)
        Assert.AreEqual("線の種類", kinds.Text)
    End Sub

    <Test>
    Public Sub WindowsApplication1ShowsItsPrompt()
        Dim f = Show(Of WindowsApplication1.Form1)()
        Assert.IsTrue(f.Visible)
        StringAssert.StartsWith("上部　「メニュー」　から必要な画像を開いてください", Member(f, "TextBox1").Text)
    End Sub
End Class

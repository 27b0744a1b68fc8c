' Form1 as the program makes it, with keys of its own in Mono's registry and its own copies of the
' templates. Run with MONO_IOMAP=all, as the program is, for its backslashes.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each release key holds a MiniDump subkey whose SendAppPath value names acad.exe; Register
    ''' writes it and Dispose deletes the whole release key.
    ''' </summary>
    Private Const AutoCAD As String = "Software\Autodesk\AutoCAD\"
    ''' <summary>
    ''' Trimming a trailing slash lets bin &amp; "\acad.exe" in the index test equal the path that
    ''' Register stored.
    ''' </summary>
    Private ReadOnly bin As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    ''' <summary>
    ''' Each test instance gets its own random temp folder, so a test that deletes a template leaves
    ''' the other tests untouched; Dispose removes the folder.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly templates As String() = {"模板A.xls", "模板B.xls", "模板C.xls"}
    Private form As Form1

    Public Sub New()
        Directory.CreateDirectory(folder)
        For Each name As String In templates
            ' Tests save into these copies or delete them, so the templates in bin stay unchanged.
            File.Copy(Path.Combine(bin, name), Path.Combine(folder, name))
        Next
        ' Every test starts with this release pointing at bin; tests that register it again with
        ' folder overwrite SendAppPath in the same key.
        Register("R18.0\ACAD-8001:804", bin)
    End Sub

    ''' <summary>Makes the key of one release as an install does, SendAppPath naming a file in the folder.</summary>
    Private Sub Register(ByVal release As String, ByVal installFolder As String)
        Registry.CurrentUser.CreateSubKey(AutoCAD & release & "\MiniDump").SetValue("SendAppPath", Path.Combine(installFolder, "acad.exe"))
    End Sub

    Private Function Start() As Form1
        ' strfilepath ends in a backslash, which MONO_IOMAP=all lets Mono read as a path
        ' separator; the tests pass it back into excelvalue unchanged.
        form = New Form1 With {.strfilepath = folder & "\"}
        form.Show()
        Return form
    End Function

    ''' <summary>Answers the next message box once it shows; returns how many were answered.</summary>
    Private Function AnswerTheMessage() As Func(Of Integer)
        Dim answered As Integer = 0
        ' The Tick handler closes every open form except the test's form and counts each one. It
        ' then disposes the timer, so only the boxes open at the first tick that finds any are
        ' answered.
        Dim timer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToArray()
                                       box.Close()
                                       answered += 1
                                       timer.Dispose()
                                   Next
                               End Sub
        ' The caller gets a function rather than a number, so it can read the count after the
        ' click that showed the box.
        Return Function() answered
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' With False, DeleteSubKeyTree doesn't throw on an absent key, so the R17.0 key is removed
        ' whether or not a test made it.
        Registry.CurrentUser.DeleteSubKeyTree(AutoCAD & "R18.0\ACAD-8001:804", False)
        Registry.CurrentUser.DeleteSubKeyTree(AutoCAD & "R17.0\ACAD-5001:409", False)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub CancelClosesTheForm()
        Start().qx.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub StartShowsTheCompanyNameOfTemplateA()
        Assert.Equal("某某装饰工程有限公司", Start().gsmc.Text)
    End Sub

    <Fact>
    Public Sub MissingTemplateIsShownInPlaceOfTheName()
        File.Delete(Path.Combine(folder, "模板A.xls"))
        Assert.Equal("无法找到指定的Excel文件", Start().gsmc.Text)
    End Sub

    <Fact>
    Public Sub SecondClickSavesTheNameIntoAllThreeTemplates()
        ' The first click on xg enables gsmc and relabels the button; the second click saves the
        ' name and restores both.
        Start().xg.PerformClick()
        Assert.True(form.gsmc.Enabled)
        Assert.Equal("保存公司名称", form.xg.Text)
        form.gsmc.Text = "红苹果装饰公司"
        form.xg.PerformClick()
        Assert.False(form.gsmc.Enabled)
        Assert.Equal("公司名称修改", form.xg.Text)
        For Each name As String In templates
            ' Row "1" and column "1" are read back from each copy through Form1's own excelvalue.
            Assert.Equal("红苹果装饰公司", form.excelvalue(form.strfilepath, name, "报价", "1", "1"))
        Next
    End Sub

    <Fact>
    Public Sub SaveWithATemplateMissingChangesNone()
        File.Delete(Path.Combine(folder, "模板C.xls"))
        Start().xg.PerformClick()
        form.gsmc.Text = "红苹果装饰公司"
        ' The answerer is set up before the click, because the click shows a modal box and returns
        ' only once the box is closed.
        Dim answered As Func(Of Integer) = AnswerTheMessage()
        form.xg.PerformClick()
        ' Exactly one box is shown, edit mode stays on, and templates A and B keep the old name.
        Assert.Equal(1, answered())
        Assert.True(form.gsmc.Enabled)
        Assert.Equal("保存公司名称", form.xg.Text)
        Assert.Equal("某某装饰工程有限公司", form.excelvalue(form.strfilepath, "模板A.xls", "报价", "1", "1"))
        Assert.Equal("某某装饰工程有限公司", form.excelvalue(form.strfilepath, "模板B.xls", "报价", "1", "1"))
    End Sub

    <Fact>
    Public Sub RegisteredReleasesAreListedWithTheirAcadAtTheSameIndex()
        Register("R17.0\ACAD-5001:409", folder)
        Start()
        ' The R17.0 release is listed first, and qdlst holds the acad.exe from each key's
        ' SendAppPath at the same index.
        Assert.Equal({"AutoCAD 2007-英文版(English)", "AutoCAD 2010-简体中文(Simplified Chinese)"}, form.lst1.Items.Cast(Of String)())
        Assert.Equal({folder & "\acad.exe", bin & "\acad.exe"}, form.qdlst.Take(2))
        Assert.Equal(0, form.lst1.SelectedIndex)
    End Sub

    <Fact>
    Public Sub LaunchWritesTheScriptStartsAcadAndCloses()
        Start().qd.PerformClick()
        Assert.True(form.IsDisposed)
        Dim startup As String = Application.StartupPath
        ' Backslashes are doubled inside the script's quoted strings.
        Assert.Equal({"(setvar ""USERS5"" """ & startup.Replace("\", "\\") & """)", "(load """ & startup.Replace("\", "\\") & "\\appleys.vlx"")"},
                     File.ReadAllLines(Path.Combine(startup, "appleqdpt.scr")))
    End Sub

    <Fact>
    Public Sub LaunchHandsAcadTheScriptPathAsOneArgument()
        Dim acad As String = Path.Combine(folder, "acad.exe")
        ' Each argument goes on its own line into a .part file, which is then renamed, so the loop
        ' below only sees a complete .args file.
        File.WriteAllText(acad, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > ""$0.part"" && mv ""$0.part"" """ & acad & ".args""" & vbLf)
        Process.Start("chmod", "+x " & acad).WaitForExit()
        Register("R18.0\ACAD-8001:804", folder)
        Start().qd.PerformClick()
        Dim waited As Integer = 0
        ' The wait is at most about ten seconds, 100 rounds of 100 ms, because acad runs as a
        ' separate process.
        While Not File.Exists(acad & ".args") AndAlso waited < 100
            Threading.Thread.Sleep(100)
            waited += 1
        End While
        ' Exactly two lines show that the script path, after /b, arrives as a single argument.
        Assert.Equal({"/b", Application.StartupPath & "\appleqdpt.scr"}, File.ReadAllLines(acad & ".args"))
    End Sub

    <Fact>
    Public Sub LaunchWithNoAcadInTheFolderLeavesTheFormOpen()
        Register("R18.0\ACAD-8001:804", folder)
        Start().qd.PerformClick()
        ' No acad.exe exists in folder, so the form stays open.
        Assert.False(form.IsDisposed)
    End Sub
End Class

' Finds installed AutoCAD releases under HKEY_CURRENT_USER, lists them, and starts the chosen one
' with a startup script that loads a Visual LISP application from the program folder. On load it
' also reads a company name from cell A1 of sheet 报价 in workbook 模板A.xls through a shared Excel
' instance. The edit button writes a changed name back into all three template workbooks. The list
' box lst1 and the array qdlst are filled in step, so a selected list index is also the index of
' the matching acad.exe path. Other buttons open a help file or other executables from the startup
' folder.
Imports Microsoft.Win32
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Launch paths, one per lst1 entry in the same order; nine slots, so indexes 0 to 8 exist and
    ''' unused slots keep "1".
    ''' </summary>
    Public qdlst() As String = New String(8) {"1", "1", "1", "1", "1", "1", "1", "1", "1"}
    ''' <summary>
    ''' Folder of the running assembly with a trailing backslash; the template workbooks are looked
    ''' up here.
    ''' </summary>
    Public strfilepath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"
    ''' <summary>
    ''' One Excel instance created with the form and used only by excelvalue for reading cells.
    ''' </summary>
    Public excelapp As New NetOffice.ExcelApi.Application
    ''' <summary>
    ''' Reads one cell from a workbook without opening it, by passing an external R1C1 reference to
    ''' ExecuteExcel4Macro. For example, path "C:\app\", file "模板A.xls", sheet "报价", row 1 and
    ''' column 1 give 'C:\app\[模板A.xls]报价'!R1C1. Path must end with a backslash because it is joined
    ''' directly to the file name.
    ''' </summary>
    Public Function excelvalue(ByVal path, ByVal filename, ByVal apsheet, ByVal h, ByVal l)
        ' Dir returns an empty string when the file does not exist, so a message string is
        ' returned instead of a cell value, and the caller shows it as the company name.
        If Dir(path & filename) = "" Then Return "无法找到指定的Excel文件"

        Dim strreference As String = "'" & path & "[" & filename & "]" & apsheet & "'!" & "R" & h & "C" & l
        excelvalue = excelapp.ExecuteExcel4Macro(strreference)

    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '获取注册表信息（CAD版本启动命令行）
        Dim mycurrentuser As Microsoft.Win32.RegistryKey
        Dim RKey As Microsoft.Win32.RegistryKey
        Dim strautocadpath As String
        Dim listindex As Integer = 0

        mycurrentuser = My.Computer.Registry.CurrentUser
        '获取公司信息
        Try
            ' Any Excel failure is swallowed, leaving gsmc with its designer text.
            gsmc.Text = excelvalue(strfilepath, "模板A.xls", "报价", "1", "1")
        Catch

        End Try



        Try
            ' Each of the twelve blocks below probes one release and language key. OpenSubKey
            ' returns Nothing for a missing key, so GetValue then throws and the Catch skips that
            ' release.
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.0\ACAD-5001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                ' SendAppPath holds a file path; only its folder is kept, and acad.exe in that
                ' folder is launched.
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                ' The path is stored before listindex grows and the item is added, so an exception
                ' at any earlier step adds nothing and keeps qdlst and lst1 aligned. With more
                ' than nine hits, this assignment throws, and the later releases are skipped the
                ' same way.
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                ' Added only after the path is stored, so item N of lst1 always matches qdlst(N).
                lst1.Items.Add("AutoCAD 2007-简体中文(Simplified Chinese)")

            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.0\ACAD-5001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2007-英文版(English)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.1\ACAD-6001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2008-简体中文(Simplified Chinese)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.1\ACAD-6001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2008-英文版(English)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.2\ACAD-7001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2009-简体中文(Simplified Chinese)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R17.2\ACAD-7001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2009-英文版(English)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.0\ACAD-8001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2010-简体中文(Simplified Chinese)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.0\ACAD-8001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2010-英文版(English)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.1\ACAD-9001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2011-简体中文(Simplified Chinese)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.1\ACAD-9001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2011-英文版(English)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.2\ACAD-A001:804\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2012-简体中文(Simplified Chinese)")
            End If
        Catch

        End Try
        Try
            RKey = mycurrentuser.OpenSubKey("Software\Autodesk\AutoCAD\R18.2\ACAD-A001:409\MiniDump", True)
            If Not IsNothing(RKey.GetValue("SendAppPath")) Then
                strautocadpath = System.IO.Path.GetDirectoryName(RKey.GetValue("SendAppPath"))
                If Microsoft.VisualBasic.Right(strautocadpath, 1) <> "\" Then strautocadpath = strautocadpath & "\"
                strautocadpath = strautocadpath & "acad.exe"
                qdlst(listindex) = strautocadpath
                listindex = listindex + 1
                lst1.Items.Add("AutoCAD 2012-英文版(English)")
            End If
        Catch
        End Try
        Try
            ' With no release found, the form closes and loading stops; otherwise the first entry
            ' is preselected so qd_Click has a valid index.
            If lst1.Items.Count = 0 Then
                MsgBox("没有检测到Autocad2007~2016版本，请检查机器是否安装该软件！")

                Me.Close()
                Me.Dispose()

                Exit Sub
            Else
                lst1.SelectedIndex = 0
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Writes appleqdpt.scr into the startup folder and starts the selected acad.exe with that
    ''' script. The script sets USERS5 to the startup folder and loads appleys.vlx from it.
    ''' </summary>
    Private Sub qd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qd.Click
        ' The same index selects the launch path in qdlst, relying on the alignment built in
        ' Form1_Load.
        Dim listindex As Integer = lst1.SelectedIndex
        Dim strload As String
        Dim strpath As String = Application.StartupPath
        ' Keeps the folder without the trailing backslash for the USERS5 value.
        Dim users5 As String = strpath
        If Microsoft.VisualBasic.Right(strpath, 1) <> "\" Then strpath = strpath & "\"
        strload = """" & strpath & "appleys.vlx" & """"
        ' AutoLISP treats a backslash inside a string as an escape, so each one is doubled. For
        ' example, "C:\app\appleys.vlx" becomes "C:\\app\\appleys.vlx".
        strload = strload.Replace("\", "\\")
        ' This gives the script line (load "C:\\app\\appleys.vlx").
        strload = "(load " & strload & ")"
        Try
            ' False overwrites any earlier script. Encoding.Default is the system ANSI code page,
            ' so non-ASCII folder names are written in that code page. A write failure is ignored
            ' and the launch is still attempted.
            Using writer As StreamWriter = New StreamWriter(strpath & "appleqdpt.scr", False, System.Text.Encoding.Default)
                writer.WriteLine("(setvar " & """USERS5""" & " " & """" & users5.Replace("\", "\\") & """" & ")")
                writer.WriteLine(strload)
            End Using
        Catch

        End Try
        ' AutoCAD's /b switch runs this script once the program has started.
        ' The path is quoted, so a folder with spaces stays one argument.
        strpath = "/b """ & strpath & "appleqdpt.scr"""
        Try
            ' If Process.Start throws, the form stays open and nothing is reported; the form
            ' closes only after a successful start.
            System.Diagnostics.Process.Start(qdlst(listindex), strpath)
            Me.Close()
            Me.Dispose()
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Closes the form without launching anything.
    ''' </summary>
    Private Sub qx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qx.Click
        Me.Close()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the path to 合同生成.exe in the startup folder; here the form is closed before the
    ''' program is started.
    ''' </summary>
    Private Sub htsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim strpath As String = Application.StartupPath
            If Microsoft.VisualBasic.Right(strpath, 1) <> "\" Then strpath = strpath & "\"
            Me.Close()
            Me.Dispose()
            System.Diagnostics.Process.Start(strpath & "合同生成.exe")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Starts 成本分析.exe from the startup folder, then closes the form; the form stays open if the
    ''' start fails.
    ''' </summary>
    Private Sub cbfx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim strpath As String = Application.StartupPath
            If Microsoft.VisualBasic.Right(strpath, 1) <> "\" Then strpath = strpath & "\"

            System.Diagnostics.Process.Start(strpath & "成本分析.exe")
            Me.Close()
            Me.Dispose()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Opens the help file with its associated viewer; the form stays open.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim strpath As String = Application.StartupPath
            If Microsoft.VisualBasic.Right(strpath, 1) <> "\" Then strpath = strpath & "\"
            System.Diagnostics.Process.Start(strpath & "appysHelp.chm")
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Starts 预算修改器.exe from the startup folder, then closes the form only if the start succeeds.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim strpath As String = Application.StartupPath
            If Microsoft.VisualBasic.Right(strpath, 1) <> "\" Then strpath = strpath & "\"

            System.Diagnostics.Process.Start(strpath & "预算修改器.exe")
            Me.Close()
            Me.Dispose()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Toggles between edit and save. The first click unlocks gsmc. The second click locks it again
    ''' and writes its text to cell A1 of sheet 报价 in templates A, B and C.
    ''' </summary>
    Private Sub xg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xg.Click
        If gsmc.Enabled = False Then
            xg.Text = "保存公司名称"
            gsmc.Enabled = True
        Else
            xg.Text = "公司名称修改"
            gsmc.Enabled = False
            Try
                ' A separate, hidden Excel instance is used for writing, apart from the shared
                ' reading instance.
                Using excelapp1 As New NetOffice.ExcelApi.Application
                    excelapp1.Visible = False
                    ' Alerts are turned off so Excel shows no prompts while the workbooks are
                    ' saved.
                    excelapp1.DisplayAlerts = False
                    excelapp1.EnableEvents = False
                    Dim w1 As NetOffice.ExcelApi.Workbook = excelapp1.Workbooks.Open(strfilepath & "模板A.xls")
                    Dim w2 As NetOffice.ExcelApi.Workbook = excelapp1.Workbooks.Open(strfilepath & "模板B.xls")
                    Dim w3 As NetOffice.ExcelApi.Workbook = excelapp1.Workbooks.Open(strfilepath & "模板C.xls")
                    ' Cells(1, 1) is the same cell that excelvalue reads as R1C1, so the next load
                    ' shows the saved name.
                    w1.Worksheets("报价").Cells(1, 1).Value = gsmc.Text
                    w2.Worksheets("报价").Cells(1, 1).Value = gsmc.Text
                    w3.Worksheets("报价").Cells(1, 1).Value = gsmc.Text
                    ' Each workbook is saved before it is closed, so Close(False) below discards
                    ' nothing that was written.
                    w1.Save()
                    w2.Save()
                    w3.Save()
                    '关闭当前活动工作簿
                    w1.Close(False)
                    w1.Dispose()
                    w2.Close(False)
                    w2.Dispose()
                    w3.Close(False)
                    w3.Dispose()
                End Using
            Catch ex As Exception
                ' Not saved: the box stays editable so the user can try again.
                xg.Text = "保存公司名称"
                ' The Using block disposes the Excel instance even when an Open or Save call
                ' throws partway through.
                gsmc.Enabled = True
                MsgBox("公司名称保存失败：" & ex.Message)
            End Try

        End If

    End Sub
End Class

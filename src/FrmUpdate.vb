Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Net
Imports System.Collections.Specialized

Public Class FrmUpdate

    ''' <summary>
    ''' Staging folder for downloads, always ending in a backslash; remote file names are appended
    ''' to it directly and its tree is later copied over the program folder.
    ''' </summary>
    Private DownFilePath As String
    Private DowntheNodeList As XmlNodeList
    Private LastUpdateTime As String
    Private tickCount As Integer
    Private meText As String
    Private SoftName As String

    Private T As Thread
    ''' <summary>
    ''' 标识是否第一次加载更新列表
    ''' </summary>
    ''' <remarks></remarks>
    Private s As Integer
    Private theNodeList As XmlNodeList
    ''' <summary>
    ''' Maps each remote URL to its local staging path; insertion order matches the rows added to
    ''' Lv_List, so the running index n in download addresses the same ListView row.
    ''' </summary>
    Private UpdateDownList As OrderedDictionary
    Private UpdateFilePath As String
    ''' <summary>
    ''' Local file name to version, read from the local UpdateList.xml and compared against the
    ''' server list to decide what to download.
    ''' </summary>
    Private Updatelist As Hashtable
    ''' <summary>
    ''' Base URL taken from the local list; file names are concatenated to it with no separator
    ''' added, so it must end with one.
    ''' </summary>
    Private Updateserver As String
    Private TipsYesNO As Boolean
    Private TipsYesNo2 As Boolean
    Private OpenArgs As String = ""
    Private showYesNo As String = "Yes"
    Public Sub New()
        TipsYesNO = True
        TipsYesNo2 = True
        BeginUpdate()
    End Sub
    ''' <summary>
    ''' Argument 0 equal to "0" runs silently with the form hidden; argument 1 equal to "1" is the
    ''' only path here that calls BeginUpdate and so InitializeComponent; argument 2 is forwarded to
    ''' the main program when it is relaunched.
    ''' </summary>
    Public Sub New(ByVal args() As String)
        TipsYesNO = False
        TipsYesNo2 = True
        If args.Length < 1 Then Exit Sub
        If args(0).ToLower = "0" Then
            TipsYesNo2 = False
            Me.Hide()
            showYesNo = "No"
            Me.Visible = False
            Me.TopLevel = False
        End If
        If args.Length < 2 Then Exit Sub
        If args(1).ToLower = "1" Then BeginUpdate()
        If Not Me.TopLevel Then Me.CreateHandle()
        If args.Length < 3 Then Exit Sub
        OpenArgs = args(2)
    End Sub
#Region "初始化信息"
    Private Sub BeginUpdate()
        ' Trims a trailing backslash from the startup path so exactly one separator precedes the
        ' file name, e.g. "C:\App\" and "C:\App" both give "C:\App\UpdateList.xml".
        UpdateFilePath = If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateList.xml"
        DownFilePath = If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateFile\"
        UpdateDownList = New OrderedDictionary
        Updatelist = New Hashtable
        Me.InitializeComponent()
    End Sub
    ''' <summary>
    ''' Reads the local list before starting the background thread, because the thread's comparison
    ''' in AddItem depends on Updatelist and Updateserver being filled.
    ''' </summary>
    Private Sub FrmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Button2.Font = New System.Drawing.Font("宋体", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.FromArgb(22, 62, 74)
        Me.Button2.Text = "开始更新"
        Me.button1.Font = New System.Drawing.Font("宋体", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.button1.ForeColor = System.Drawing.Color.FromArgb(22, 62, 74)
        Me.button1.Text = "取消"
        If Directory.Exists(DownFilePath) = False Then
            MkDir(DownFilePath)
        End If
        Me.ReadXml()
        '初始化
        Me.s = 0
        Me.Label1.Text = meText & "在线升级"
        Me.Label3.Text = "正在获取最新文件,请稍等..."
        Me.Label5.Text = "最近更新:" & LastUpdateTime

        Me.T = New Thread(AddressOf Me.DownLoadxml)
        T.IsBackground = True
        Me.T.Start()
    End Sub
#End Region

#Region "获取新的列表"
    Public Delegate Sub AddItemCallback(ByVal index As Integer, ByVal received As String, ByVal total As String)
    ''' <summary>
    ''' Runs on the UI thread; calls from the download thread are re-sent through Invoke. Index 999
    ''' means the server list has arrived, 888 means bytes of the list itself are arriving, and any
    ''' other index is a row in Lv_List whose progress is updated.
    ''' </summary>
    Private Sub AddItem(ByVal index As Integer, ByVal received As String, ByVal total As String)
        Try
            Application.DoEvents()
            Dim i As Integer
            '调用线程
            If Label1.InvokeRequired Then
                Dim d As New AddItemCallback(AddressOf AddItem)
                Me.Invoke(d, New Object() {index, received, total})
            Else
                If index = 999 Then
                    '然后在这里分析Xml，获得更新下来的东西

                    For i = 0 To DowntheNodeList.Count - 1
                        Dim Files As String = DowntheNodeList.Item(i).Item("Name").InnerText
                        Dim Ver As String = DowntheNodeList.Item(i).Item("Ver").InnerText
                        Dim bytes As String = DowntheNodeList.Item(i).Item("Byte").InnerText
                        Dim Files_with_path As String = Me.Updateserver & Files
                        Dim local_Files_with_path As String = DownFilePath & Files.Replace("/", "\")
                        ' A file is queued when its server version differs from the local one and
                        ' its staged path stays inside the download folder; a name missing from
                        ' the local list returns Nothing, which compares unequal to any non-empty
                        ' version.
                        If Me.Updatelist(Files) <> Ver AndAlso IsInsideFolder(DownFilePath, local_Files_with_path) Then
                            '添加listView
                            Dim LvitemObj As ListViewItem = Lv_List.Items.Add(Files)
                            LvitemObj.SubItems.Add(Ver)
                            LvitemObj.SubItems.Add(bytes)
                            LvitemObj.SubItems.Add("0%")
                            UpdateDownList.Add(Files_with_path, local_Files_with_path)
                        End If
                    Next
                    Timer1.Enabled = False

                    ' Nothing to update, so the main program is started with the forwarded
                    ' arguments and the updater exits.
                    If Lv_List.Items.Count <= 0 Then
                        Me.Label3.Text = "您已经是最新版了..."
                        Try
                            Process.Start(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\" & SoftName & ".exe", OpenArgs)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        Application.Exit()
                        Exit Sub
                    End If
                    Me.Label3.Text = "点击下一步将开始下载更新文件..."
                    Me.Button2.Enabled = True
                    ' Downloading starts immediately here as well as from Button2.
                    Me.BeginUpdateFiles()
                    Exit Sub
                End If

                ' The list is being received, so the waiting counter shown by Timer1 is stopped.
                If index = 888 Then
                    Timer1.Enabled = False
                    Exit Sub
                End If

                ' ContentLength is -1 when the server sends none, so progress is only shown for a
                ' known size.
                If CDbl(total) <= 0 Then Exit Sub
                ' The percentage is cut to five characters, e.g. 512 of 1536 bytes gives 33.333…
                ' shown as "33.33%".
                Lv_List.Items(index).SubItems(3).Text = Mid(CDbl(received) / CDbl(total) * 100, 1, 5) & "%"
                Me.ProgressBar1.Value = (CDbl(received) / CDbl(total) * 100)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Resolves both paths to full form and checks the prefix; the appended separator keeps a
    ''' sibling such as "C:\App\UpdateFileX\a.dll" from matching base "C:\App\UpdateFile". Any path
    ''' that cannot be resolved is rejected.
    ''' </summary>
    Private Function IsInsideFolder(ByVal basePath As String, ByVal candidate As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(basePath)
            If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                baseFull &= Path.DirectorySeparatorChar
            End If
            Dim candidateFull As String = Path.GetFullPath(candidate)
            Return candidateFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button1.Click
        Application.Exit()
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.BeginUpdateFiles()
    End Sub
    ''' <summary>
    ''' Before downloading, checks whether any queued file is the main executable, a .rsm or a .dll;
    ''' if so, each running instance of the main program must be closed with the user's consent,
    ''' otherwise the updater exits.
    ''' </summary>
    Private Sub BeginUpdateFiles()
        Me.Button2.Enabled = False
        If Lv_List.Items.Count = 0 Then
            Try
                Process.Start(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\" & SoftName & ".exe", OpenArgs)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Application.Exit()
            Exit Sub
        End If
        Dim de As IDictionaryEnumerator = UpdateDownList.GetEnumerator
        While de.MoveNext
            Dim di As DictionaryEntry = de.Current
            Dim objFileName As String = CStr(di.Key).ToLower

            If objFileName.Contains(SoftName.ToLower & ".exe") _
                OrElse objFileName.Contains(".rsm") _
                OrElse objFileName.Contains(".dll") Then
                Dim myProcess As Process
                For Each myProcess In System.Diagnostics.Process.GetProcessesByName(SoftName)
                    If MessageBox.Show("主程序需要升级，是否现在关闭主程序并升级？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                        myProcess.Kill()
                        Me.Visible = True
                        Me.TopLevel = True
                        TipsYesNO = True
                        ' Exhausts the enumerator so no further entries are checked once the user
                        ' agreed to close the program.
                        Do
                        Loop While de.MoveNext
                        Exit For
                    Else
                        Application.Exit()
                        Exit Sub
                    End If
                Next
            End If
        End While
        Me.ProgressBar1.Visible = True
        Me.Button2.Text = "正在更新..."
        Me.Button2.Enabled = False
        Me.T = New Thread(AddressOf Me.download)
        T.IsBackground = True
        Me.T.Start()
    End Sub
    ''' <summary>
    ''' Streams URL into Filename, creating its folder first, and reports each chunk through AddItem
    ''' with index n. An empty URL counts as success; any exception gives False, leaving whatever
    ''' part of the file was already written.
    ''' </summary>
    Private Function DownFile(ByVal URL As String, ByVal Filename As String, ByVal n As Integer) As Boolean
        If URL = "" Then
            Return True
        Else
            Try
                Dim myhttp As HttpWebRequest = TryCast(WebRequest.Create(URL), HttpWebRequest)
                myhttp.AllowAutoRedirect = True
                myhttp.MaximumAutomaticRedirections = 3
                myhttp.MaximumResponseHeadersLength = 4
                Using response As HttpWebResponse = DirectCast(myhttp.GetResponse, HttpWebResponse)
                    Dim length As Long = response.ContentLength
                    Dim responseStream As Stream = response.GetResponseStream
                    If Directory.Exists(Filename.Substring(0, Filename.LastIndexOf("\"))) = False Then
                        MkDir(Filename.Substring(0, Filename.LastIndexOf("\")))
                    End If
                    Using fileStream As New FileStream(Filename, FileMode.Create)
                        Dim received As Long = 0
                        ' VB array bounds are inclusive, so this buffer holds 1025 bytes.
                        Dim buffer(1024) As Byte
                        Dim count As Integer = responseStream.Read(buffer, 0, buffer.Length)
                        While count > 0
                            received = count + received
                            fileStream.Write(buffer, 0, count)
                            Me.AddItem(n, received, length)
                            count = responseStream.Read(buffer, 0, buffer.Length)
                        End While

                        fileStream.Close()
                        responseStream.Close()
                    End Using
                End Using
                Return True
            Catch ex As Exception

                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Runs on a background thread, downloading each queued entry in order, then moving the staged
    ''' tree over the program folder and relaunching the main program.
    ''' </summary>
    Private Sub download()
        Dim de As IDictionaryEnumerator = UpdateDownList.GetEnumerator
        Dim n As Integer = 0
        Dim downloaded As Boolean = True
        While de.MoveNext
            Dim di As DictionaryEntry = de.Current
            downloaded = DownFile(Convert.ToString(di.Key), Convert.ToString(di.Value), n)
            If downloaded = False Then
                Dim i As Integer = 0
                ' Up to three retries after the first failure, four attempts in all.
                While i < 3 And downloaded = False
                    downloaded = DownFile(Convert.ToString(di.Key), Convert.ToString(di.Value), n)
                    i = i + 1
                End While
            End If
            If downloaded = False Then
                MessageBox.Show(Convert.ToString(di.Key) & " 下载失败", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Try
                    ' Removing the staged UpdateList.xml after a failure keeps it from being
                    ' copied over the local list below, so the failed file still shows as outdated
                    ' on the next run.
                    If File.Exists(DownFilePath & "UpdateList.xml") = True Then
                        Kill(DownFilePath & "UpdateList.xml")
                    End If
                    If File.Exists(di.Value.ToString) = True Then
                        Kill(di.Value.ToString)
                    End If
                Catch

                End Try
            End If


            n = n + 1
        End While
        '更新到主程序
        Try
            Dim dir As New DirectoryInfo(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateFile\")
            Dim Mydir As New DirectoryInfo(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\")
            ' Both folder paths end with a backslash, so removing the staging prefix leaves a
            ' relative path without a leading separator, e.g. "C:\App\UpdateFile\sub\a.dll"
            ' becomes "C:\App\sub\a.dll".
            For Each di As DirectoryInfo In dir.GetDirectories("*", SearchOption.AllDirectories)
                Dim relativePath As String = di.FullName.Remove(0, dir.FullName.Length)
                Mydir.CreateSubdirectory(relativePath)
            Next
            For Each fi As FileInfo In dir.GetFiles("*", SearchOption.AllDirectories)
                Dim relativePath As String = Mydir.FullName + fi.FullName.Remove(0, dir.FullName.Length)
                ' Overwrites the installed file, including the local UpdateList.xml when the
                ' staged copy exists, so versions match on the next comparison; the staged copy is
                ' then deleted.
                fi.CopyTo(relativePath, True)
                Kill(fi.FullName)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            Process.Start(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\" & SoftName & ".exe", OpenArgs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Application.Exit()
    End Sub
    ''' <summary>
    ''' Fetches the server list into the staging folder and parses its Files nodes. The download
    ''' result is not checked, so a list left from an earlier run may be loaded; any error ends the
    ''' thread silently.
    ''' </summary>
    Private Sub DownLoadxml()
        Try
            Dim listPath As String = DownFilePath & "UpdateList.xml"
            Me.DownFile(Me.Updateserver & "UpdateList.xml", listPath, 888)
            Dim xmldoc As New XmlDocument
            xmldoc.XmlResolver = Nothing
            xmldoc.Load(listPath)
            Me.DowntheNodeList = xmldoc.SelectNodes("/AutoUpdater/Files")
            ' The counter makes the 999 notification fire only once per load.
            s = s + 1
            If s <= 1 Then
                Me.AddItem(999, "", "")
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub linkLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles linkLabel1.Click
        Dim xm As New XmlDocument
        xm.XmlResolver = Nothing
        ' The file under source is read as XML, and its SoftWeb value is opened with the shell.
        xm.Load(If(Application.StartupPath.EndsWith("\"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\source\SELRORIO.dll")
        Process.Start(xm.Item("AgentReadInterface").Item("SoftWeb").InnerText)
    End Sub
#Region "读入xml"
    ''' <summary>
    ''' Loads name, server, description and version data from the local list; Hashtable.Add throws
    ''' on a duplicate file name, and the empty catch then stops reading the remaining entries.
    ''' </summary>
    Private Sub ReadXml()
        Try
            Dim XmlDocument_updateXmlFile As New XmlDocument
            XmlDocument_updateXmlFile.XmlResolver = Nothing
            XmlDocument_updateXmlFile.Load(Me.UpdateFilePath)
            Me.meText = XmlDocument_updateXmlFile.Item("AutoUpdater").Item("description").InnerText
            Me.SoftName = XmlDocument_updateXmlFile.Item("AutoUpdater").Item("SoftName").InnerText
            Me.Updateserver = XmlDocument_updateXmlFile.Item("AutoUpdater").Item("Updateserver").InnerText
            Me.LastUpdateTime = XmlDocument_updateXmlFile.Item("AutoUpdater").Item("LastUpdateTime").InnerText
            theNodeList = XmlDocument_updateXmlFile.SelectNodes("/AutoUpdater/Files")
            Dim i As Integer
            For i = 0 To Me.theNodeList.Count - 1
                Dim Files As String = theNodeList.Item(i).Item("Name").InnerText
                Dim Ver As String = theNodeList.Item(i).Item("Ver").InnerText
                Updatelist.Add(Files, Ver)
            Next
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Counts ticks while the server list is awaited; after 40 ticks the label reports a network or
    ''' server problem, and the AddItem 888/999 cases stop the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        tickCount += 1
        Me.Label3.Text = "正在获取更新列表,请稍等..." & tickCount
        If tickCount > 40 Then
            Me.Label3.Text = "网络出错,或是更新服务器未打开,请稍后再试..."
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

End Class

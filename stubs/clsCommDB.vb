' Stand-in for the shared common class (clsCommDB): the common settings file, the database
' connection (SQLite through Mono.Data.Sqlite in place of the Oracle server), the system date,
' the message master and the save dialog and writer used for CSV and PDF files. Written for this
' project from its callers.
Imports System.IO
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite

Namespace clsCommDB

    ''' <summary>The common settings file, INI\Common.xml beside the program.</summary>
    <XmlRoot("Xml初期設定")>
    Public Class clsXml初期設定
        Public Xml会社 As Integer
        Public Xml店舗 As Integer
        Public Xml名称 As String = ""
        Public Xml端末 As Integer
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "00000"
        Public Xml複数起動 As Integer
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As Integer
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As Integer
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As Integer
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As Integer
        Public Xml実行チェック As Boolean
        Public XmlSuperPassWord As Integer
        Public XmlPrintNo As Integer
        Public Xml検索 As Integer
        Public Xml処理店舗 As Integer
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As Integer
        Public Xml下代表示 As Integer
    End Class

    Public Class mclsCommDB

        Public Const C_SETTING_FILE As String = "INI/Common.xml"

        Public mstrPATH As String = ""
        Public mcnnMate As SqliteConnection
        Public Xml初期設定 As New clsXml初期設定

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        ''' <summary>0 a file was chosen, 1 the dialog was cancelled, 2 the file has the wrong type.</summary>
        Public mintCSV_Write_Status As Integer
        ''' <summary>Shows the save dialog; a test may hand in its own answer.</summary>
        Public mfncSaveDialog As Func(Of SaveFileDialog, DialogResult) = Function(dlg) dlg.ShowDialog()

        Private ReadOnly mSerializer As New XmlSerializer(GetType(clsXml初期設定))
        Private ReadOnly mShift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Private ReadOnly Property mstrSettingFile As String
            Get
                Return Path.Combine(mstrPATH, C_SETTING_FILE)
            End Get
        End Property

        ''' <summary>Reads the common settings; False when the file is missing or broken.</summary>
        Public Function pfc共通開始(ByVal objCaller As Object) As Boolean
            Try
                Using objReader As New StreamReader(mstrSettingFile)
                    Xml初期設定 = CType(mSerializer.Deserialize(objReader), clsXml初期設定)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the common settings back.</summary>
        Public Sub psb共通終了()
            Using objWriter As New StreamWriter(mstrSettingFile, False)
                mSerializer.Serialize(objWriter, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens the database that Xmlオラクル names; |DataDirectory| stands for mstrPATH.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New SqliteConnection(Xml初期設定.Xmlオラクル.Replace("|DataDirectory|", mstrPATH))
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim datNow As Date = Now
            mintSYSDATE = CInt(datNow.ToString("yyyyMMdd"))
            mintSYSDATE_Time = CInt(datNow.ToString("HHmmss"))
        End Sub

        ''' <summary>Puts the text of the first message numbered intFrom to intTo in mstrMsg_1.</summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Try
                Using cmd As New SqliteCommand("SELECT MSG FROM MSG_MST WHERE NO BETWEEN @FROM AND @TO ORDER BY NO", mcnnMate)
                    cmd.Parameters.AddWithValue("@FROM", intFrom)
                    cmd.Parameters.AddWithValue("@TO", intTo)
                    Dim objMsg As Object = cmd.ExecuteScalar()
                    If objMsg Is Nothing Then Return False
                    mstrMsg_1 = CStr(objMsg)
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Asks where to save, proposing mstrCSV_Write_Path and mstrCSV_Write_Name. A chosen file is
        ''' emptied, and its folder becomes mstrCSV_Write_Path.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.Filter = mstrCSV_Write_Filter
                dlg.FileName = mstrCSV_Write_Name
                If Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                If mfncSaveDialog(dlg) <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                If Not dlg.FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                    mintCSV_Write_Status = 2
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            File.WriteAllText(mstrCSV_Write_File_Name, "")
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        End Sub

        ''' <summary>Appends text to the chosen file in Shift_JIS, with a line end when blnLine is set.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnLine As Boolean, ByVal strText As String) As Boolean
            Try
                File.AppendAllText(mstrCSV_Write_File_Name, If(blnLine, strText & vbCrLf, strText), mShift_JIS)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace

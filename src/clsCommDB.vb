Imports Npgsql

Namespace clsCommDB

    ''' <summary>
    ''' What every program of the system shares: the settings file, the database connection, the
    ''' message table, the log, the system date, the document number and the CSV save dialog.
    ''' </summary>
    Public Class mclsCommDB

        ''' <summary>The shared settings, INI\初期設定.xml, every value kept as text.</summary>
        Public Structure 初期設定
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            ''' <summary>The database connection string.</summary>
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            ''' <summary>1 writes the log.</summary>
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
            Dim Xml下代表示 As String
            Dim XmlTotalPage As String
            Dim XmlMATE As String
        End Structure

        Public Const C_初期設定_File As String = "初期設定.xml"

        Public Xml初期設定 As 初期設定
        Public mcnnMate As NpgsqlConnection
        Public mstrPATH As String
        Public mstrPGMID As String
        Public mstrMsg_1 As String
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        ''' <summary>0 chosen, 1 cancelled, 2 wrong extension, 9 error.</summary>
        Public mintCSV_Write_Status As Integer

        Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New System.Xml.Serialization.XmlSerializer(GetType(初期設定))

        Private ReadOnly Property mstr初期設定_File As String
            Get
                Return IO.Path.Combine(mstrPATH, "INI", C_初期設定_File)
            End Get
        End Property

        ''' <summary>Reads the settings and makes the connection; False when they can't be read.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using objReader As New IO.StreamReader(mstr初期設定_File, Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(objReader), 初期設定)
                End Using
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Saves the settings back and logs the end.</summary>
        Public Sub psb共通終了()
            Using objWriter As New IO.StreamWriter(mstr初期設定_File, False, Shift_JIS)
                serializer.Serialize(objWriter, Xml初期設定)
            End Using
            psbログ出力("終了")
        End Sub

        ''' <summary>Appends a dated line to LOG_PATH\(program id).log when XmlLOG is 1.</summary>
        Public Sub psbログ出力(ByVal strMsg As String)
            If Xml初期設定.XmlLOG <> "1" Then Exit Sub
            Dim strDir As String = IO.Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
            IO.Directory.CreateDirectory(strDir)
            IO.File.AppendAllText(IO.Path.Combine(strDir, mstrPGMID & ".log"),
                                  Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & mstrPGMID & "," & strMsg & vbNewLine, Shift_JIS)
        End Sub

        ''' <summary>Messages intNoFrom to intNoTo of the message table, one a line, into mstrMsg_1.</summary>
        Public Function FncGET_MSG(ByVal intNoFrom As Integer, ByVal intNoTo As Integer) As Boolean
            Dim dtb As New DataTable
            fncSQL_Fill(mcnnMate, dtb, "SELECT nm FROM msg WHERE no BETWEEN @p0 AND @p1 ORDER BY no", intNoFrom, intNoTo)
            mstrMsg_1 = String.Join(vbNewLine, dtb.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
            Return dtb.Rows.Count > 0
        End Function

        ''' <summary>The database's date (yyyymmdd) and time (hhmmss).</summary>
        Public Function pfcGetSysdate() As Boolean
            Dim dtb As New DataTable
            fncSQL_Fill(mcnnMate, dtb, "SELECT to_char(now(), 'YYYYMMDD')::int, to_char(now(), 'HH24MISS')::int")
            mintSYSDATE = dtb.Rows(0)(0)
            mintSYSDATE_Time = dtb.Rows(0)(1)
            Return True
        End Function

        ''' <summary>The next document management number.</summary>
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Dim dtb As New DataTable
            fncSQL_Fill(mcnnMate, dtb, "SELECT nextval('print_seq')::int")
            mintPrintSEQ_999 = dtb.Rows(0)(0)
            Return True
        End Function

        ''' <summary>
        ''' The save dialog. Sets the chosen file, its folder and the status: 0 chosen, 1
        ''' cancelled, 2 a name without the extension mstrCSV_Write_Filter_Chk, 9 an error.
        ''' </summary>
        Public Function pfcCSV_Write_Main() As Boolean
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = IO.Path.Combine(mstrPATH, mstrCSV_Write_Path)
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.AddExtension = False
                    dlg.OverwritePrompt = True
                    If fncShowDialog(dlg) <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Not dlg.FileName.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        mstrCSV_Write_Path = IO.Path.GetDirectoryName(dlg.FileName)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status = 0
        End Function

        Protected Overridable Function fncShowDialog(ByVal dlg As SaveFileDialog) As DialogResult
            Return dlg.ShowDialog()
        End Function

        ''' <summary>Writes strData as one line, in Shift_JIS; blnAppend False starts the file.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using objWriter As New IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    objWriter.Write(strData.TrimEnd(ControlChars.Cr, ControlChars.Lf) & vbNewLine)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace

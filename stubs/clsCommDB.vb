' Stand-in for the maker's shared library clsCommDB: settings file, database connection, system
' date, message texts, print number and the file dialog and writer for CSV and PDF output.
Imports System.Data.OracleClient

Namespace clsCommDB

    Public Class mclsCommDB

        ''' <summary>
        ''' The settings file INI\Setting.XML: one element a value, read and written as Shift_JIS.
        ''' </summary>
        Public Structure Xml初期設定Data
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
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
        End Structure

        Public mstrPATH As String
        Public Xml初期設定 As Xml初期設定Data
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New System.Xml.Serialization.XmlSerializer(GetType(Xml初期設定Data))

        Private ReadOnly Property mstrSetting_File As String
            Get
                Return mstrPATH & "\INI\Setting.XML"
            End Get
        End Property

        ''' <summary>
        ''' Reads the settings; False when the file is missing or unreadable.
        ''' </summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            If Not System.IO.File.Exists(mstrSetting_File) Then Return False
            Try
                Using sReader As New System.IO.StreamReader(mstrSetting_File, Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(sReader), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the settings back.
        ''' </summary>
        Public Sub psb共通終了()
            Using sWriter As New System.IO.StreamWriter(mstrSetting_File, False, Shift_JIS)
                serializer.Serialize(sWriter, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("SELECT to_char(now(), 'YYYYMMDD HH24MISS')", mcnnMate)
            Dim strNow() As String = CStr(cmd.ExecuteScalar()).Split(" "c)
            mintSYSDATE = CInt(strNow(0))
            mintSYSDATE_Time = CInt(strNow(1))
        End Sub

        ''' <summary>
        ''' The text of the first message numbered from intFrom to intTo into mstrMsg_1; False when
        ''' there is none.
        ''' </summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim cmd As New OracleCommand("SELECT msg1 FROM msg WHERE no BETWEEN :f AND :t ORDER BY no LIMIT 1", mcnnMate)
            cmd.AddParameter("f", intFrom)
            cmd.AddParameter("t", intTo)
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing Then Return False
            mstrMsg_1 = CStr(obj)
            Return True
        End Function

        ''' <summary>
        ''' The next print number, 1 to 999 and round again.
        ''' </summary>
        Public ReadOnly Property mintPrintSEQ_999 As Integer
            Get
                Return CInt(New OracleCommand("SELECT nextval('print_seq')", mcnnMate).ExecuteScalar())
            End Get
        End Property

        ''' <summary>
        ''' Asks for the output file. Status 0 chosen, 1 cancelled, 2 exists and can't be replaced,
        ''' 3 the wrong extension.
        ''' </summary>
        ''' <remarks>
        ''' A relative mstrCSV_Write_Path is taken under mstrPATH. Sets mstrCSV_Write_File_Name (the
        ''' full path chosen, "" on cancel), mstrCSV_Write_Path (the folder chosen) and
        ''' mintCSV_Write_Status.
        ''' </remarks>
        Public Sub pfcCSV_Write_Main()
            Dim strFolder As String = If(mstrCSV_Write_Path, "")
            Dim strFile As String

            If Not System.IO.Path.IsPathRooted(strFolder) Then
                strFolder = System.IO.Path.Combine(mstrPATH, strFolder)
                System.IO.Directory.CreateDirectory(strFolder)
            End If

            If mstrTest_File_Name IsNot Nothing Then
                strFile = If(mstrTest_File_Name = "", "", System.IO.Path.Combine(strFolder, mstrTest_File_Name))
            Else
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = strFolder
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.OverwritePrompt = True
                    strFile = If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
                End Using
            End If

            mstrCSV_Write_File_Name = strFile
            If strFile = "" Then
                mintCSV_Write_Status = 1
                Exit Sub
            End If
            mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(strFile)

            If String.Compare(System.IO.Path.GetExtension(strFile), mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) <> 0 Then
                mintCSV_Write_Status = 3
            ElseIf System.IO.File.Exists(strFile) AndAlso Not fncFile_Replaceable(strFile) Then
                mintCSV_Write_Status = 2
            Else
                mintCSV_Write_Status = 0
            End If
        End Sub

        ''' <summary>
        ''' Answers pfcCSV_Write_Main's dialog in its place: when not Nothing the dialog is not
        ''' shown and this name is the answer (a name without a folder is taken in the dialog's
        ''' starting folder; "" means cancel). Only tests set it.
        ''' </summary>
        Public Shared mstrTest_File_Name As String

        ''' <summary>
        ''' False when the existing file is read-only or can't be opened for writing.
        ''' </summary>
        Private Function fncFile_Replaceable(ByVal strFile As String) As Boolean
            If (System.IO.File.GetAttributes(strFile) And System.IO.FileAttributes.ReadOnly) <> 0 Then Return False
            Try
                Using fs As New System.IO.FileStream(strFile, System.IO.FileMode.Open, System.IO.FileAccess.Write)
                End Using
                Return True
            Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes a line to the chosen file in Shift_JIS: False starts the file, True adds to it.
        ''' </summary>
        ''' <remarks>
        ''' The text is followed by CRLF unless it already ends with a line break, which is written
        ''' as CRLF. False on an IO error.
        ''' </remarks>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Dim strLine As String = If(strText, "")
            If strLine.EndsWith(vbCrLf) Then
                strLine = strLine.Substring(0, strLine.Length - 2)
            ElseIf strLine.EndsWith(vbLf) OrElse strLine.EndsWith(vbCr) Then
                strLine = strLine.Substring(0, strLine.Length - 1)
            End If
            Try
                Using sWriter As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sWriter.Write(strLine & vbCrLf)
                End Using
                Return True
            Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return False
            End Try
        End Function

    End Class

End Namespace

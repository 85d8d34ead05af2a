' Stand-in for BKADODB, the maker's database library, which can't be had here: it runs the
' program's SQL on SQLite through Mono.Data.Sqlite. "Data Source" names the SQLite file; the other
' keys of the connection string are left out. It creates no database: a missing file fails to open.
Option Compare Text
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace BKADODB

  Public Module modADODB
    Public gCnt As DbConnection
    Public goFC As FitsConnection

    Public Function ConnectADO(ByVal psCntStr As String, ByRef pCnt As DbConnection, ByVal piTimeout As Integer) As Boolean
      Try
        pCnt = OpenSqlite(psCntStr)
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function

    Friend Function OpenSqlite(ByVal psCntStr As String) As DbConnection
      Dim oBuilder As New DbConnectionStringBuilder With {.ConnectionString = psCntStr}
      ' The base DbConnectionStringBuilder indexer throws ArgumentException when the string has no
      ' Data Source key, so such a string makes ConnectADO return False and leaves the one-string
      ' FitsConnection with no connection, and IsOpen then gives False.
      Dim oCnt As New SqliteConnection("Data Source=" & CStr(oBuilder("Data Source")) & ";FailIfMissing=True")
      oCnt.Open()
      Return oCnt
    End Function
  End Module

  '資料庫連線; 同一連線由多個Task共用, 一次只執行一個指令
  Public Class FitsConnection
    Private mCnt As DbConnection
    Public SQL As String = ""

    Public Sub New(ByVal pCnt As DbConnection, ByVal psCntStr As String)
      mCnt = pCnt
    End Sub

    Public Sub New(ByVal psCntStr As String)
      Try
        mCnt = OpenSqlite(psCntStr)
      Catch ex As Exception
        mCnt = Nothing
      End Try
    End Sub

    Public ReadOnly Property IsOpen As Boolean
      Get
        Return mCnt IsNot Nothing AndAlso mCnt.State = ConnectionState.Open
      End Get
    End Property

    '空的 psSQL 執行 SQL
    Public Function Execute(ByVal psSQL As String, Optional ByRef piRows As Integer = 0) As FitsRS
      If psSQL = "" Then psSQL = SQL
      Return Execute(psSQL, New Dictionary(Of String, String), piRows)
    End Function

    Friend Function Execute(ByVal psSQL As String, ByVal pParams As Dictionary(Of String, String), ByRef piRows As Integer) As FitsRS
      'T-SQL 的 Delete 可省略 From
      psSQL = Regex.Replace(psSQL, "^\s*delete\s+(?!from\s)", "Delete From ", RegexOptions.IgnoreCase)
      SyncLock Me
        Using oCmd As DbCommand = mCnt.CreateCommand()
          oCmd.CommandText = psSQL
          For Each oPair In pParams
            Dim oParam As DbParameter = oCmd.CreateParameter()
            oParam.ParameterName = oPair.Key
            oParam.Value = If(oPair.Value Is Nothing, DBNull.Value, CObj(oPair.Value))
            oCmd.Parameters.Add(oParam)
          Next
          Using oReader As DbDataReader = oCmd.ExecuteReader()
            Dim rs As New FitsRS(oReader)
            ' For a SELECT the reader's RecordsAffected is -1 (the ADO.NET rule for queries), so
            ' piRows becomes the number of rows read into rs; for Insert, Update or Delete it is
            ' the count of changed rows.
            piRows = If(oReader.RecordsAffected >= 0, oReader.RecordsAffected, rs.RecordCount)
            Return rs
          End Using
        End Using
      End SyncLock
    End Function

    '目前日期時間的SQL字串
    Public Function GetDateString() As String
      Return "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'"
    End Function

    Public Sub Close()
      If mCnt IsNot Nothing Then mCnt.Close()
    End Sub
  End Class

  '查詢結果
  Public Class FitsRS
    Private mRows As New List(Of Dictionary(Of String, Object))
    Private mPos As Integer = 0

    Friend Sub New(ByVal pReader As DbDataReader)
      Do While pReader.Read()
        Dim oRow As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To pReader.FieldCount - 1
          oRow(pReader.GetName(i)) = pReader.GetValue(i)
        Next
        mRows.Add(oRow)
      Loop
    End Sub

    Friend ReadOnly Property CurrentRow As Dictionary(Of String, Object)
      Get
        Return mRows(mPos)
      End Get
    End Property

    Friend ReadOnly Property RecordCount As Integer
      Get
        Return mRows.Count
      End Get
    End Property

    Public ReadOnly Property EOF As Boolean
      Get
        Return mPos >= mRows.Count
      End Get
    End Property

    Public Sub MoveNext()
      mPos = mPos + 1
    End Sub

    Default Public ReadOnly Property Item(ByVal psField As String) As Object
      Get
        Return CurrentRow(psField)
      End Get
    End Property
  End Class

  '資料表一筆記錄, 欄位值以字串保存
  Public Class FitsData
    Private mTable As String
    Private mFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal psTable As String)
      mTable = psTable
    End Sub

    Public Sub New(ByVal psTable As String, ByVal pCnt As FitsConnection)
      mTable = psTable
    End Sub

    Public Sub New(ByVal psTable As String, ByVal pRS As FitsRS)
      mTable = psTable
      For Each oPair In pRS.CurrentRow
        mFields(oPair.Key) = If(IsDBNull(oPair.Value), "", CStr(oPair.Value))
      Next
    End Sub

    Default Public Property Item(ByVal psField As String) As String
      Get
        Dim lsValue As String = ""
        mFields.TryGetValue(psField, lsValue)
        Return If(lsValue, "")
      End Get
      Set(value As String)
        mFields(psField) = value
      End Set
    End Property

    '新增已設定的欄位, 值以參數傳入
    Public Sub AddNew(ByVal pCnt As FitsConnection)
      Dim oParams As New Dictionary(Of String, String)
      For Each lsField As String In mFields.Keys
        oParams.Add("@p" & oParams.Count, mFields(lsField))
      Next
      pCnt.Execute("Insert Into " & mTable & " (" & String.Join(", ", mFields.Keys) & ") Values (" & String.Join(", ", oParams.Keys) & ")", oParams, 0)
    End Sub
  End Class

End Namespace

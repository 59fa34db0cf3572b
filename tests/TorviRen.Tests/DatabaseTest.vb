''' <summary>
''' Checks DBStock, DBImage and DBWrapper against the sample database of a fresh application
''' directory: stock keys, image rows, and the 画像有無コード and 画像公開方式 columns on the property tables.
''' Each test opens a class, calls it and closes it with DBClose before QueryDatabase looks at the
''' rows. CommandLineInfo's shared fields pick the table and the defaults, and the assembly turns
''' off parallel test runs. A type-5 row decides whether defaults or stored values come back, and it
''' sets the eleventh character of the code.
''' </summary>
Public Class DatabaseTest

    ''' <summary>
    ''' Enumerable.ToDictionary throws on a repeated key, so a FixedKey returned twice fails the
    ''' test instead of one value hiding the other.
    ''' </summary>
    Private Shared Function ToDictionary(list As List(Of FixedInfo)) As Dictionary(Of String, String)
        Return list.ToDictionary(Function(i) i.FixedKey, Function(i) i.FixedValue)
    End Function

    <Fact>
    Public Sub GetStockInfoGivesOneKeyForEachColumnOfTheActiveProperty()
        NewAppDirWithDatabase()
        Dim db As New DBStock()
        Dim keys As Dictionary(Of String, String) = ToDictionary(db.GetStockInfo(1001))
        db.DBClose()

        ' 28 is the full key set of one property; the main form's grid shows these plus 16 more.
        Assert.Equal(28, keys.Count)
        Assert.Equal("1001", keys("[[ %物件番号% ]]"))
        Assert.Equal("サンプルマンション101", keys("[[ %物件名% ]]"))
        Assert.Equal("修繕積立金", keys("[[ %諸費用名2% ]]"))
        Assert.Equal("8000", keys("[[ %諸費用額2% ]]"))
        Assert.Equal("", keys("[[ %諸費用名3% ]]"))
        Assert.Equal("元町不動産", keys("[[ %元付業者名% ]]"))
        Assert.Equal("090-2222-2222", keys("[[ %客付業者携帯電話% ]]"))
    End Sub

    <Fact>
    Public Sub GetDisusedStockInfoReadsTheDisusedTable()
        NewAppDirWithDatabase()
        Dim db As New DBStock()
        Dim keys As Dictionary(Of String, String) = ToDictionary(db.GetDisusedStockInfo(2001))
        db.DBClose()

        Assert.Equal("旧サンプルハイツ202", keys("[[ %物件名% ]]"))
        Assert.Equal("管理費", keys("[[ %諸費用名1% ]]"))
        Assert.Equal("", keys("[[ %諸費用名2% ]]"))
        Assert.Equal("客町ハウス", keys("[[ %元付業者名% ]]"))
    End Sub

    <Fact>
    Public Sub UnknownPropertyOrMissingDatabaseThrows()
        NewAppDirWithDatabase()
        Dim db As New DBStock()
        ' ThrowsAny accepts any exception type, so only the failure itself is fixed for a number
        ' with no row, not its kind.
        Assert.ThrowsAny(Of Exception)(Function() db.GetStockInfo(9999))
        db.DBClose()

        ' In the directory NewAppDir gives, the DBStock constructor itself is expected to throw.
        NewAppDir()
        Assert.ThrowsAny(Of Exception)(Function() New DBStock())
    End Sub

    <Fact>
    Public Sub GetImageInfoGivesDefaultsUntilTheTypeFiveRowExistsThenReadsIt()
        NewAppDirWithDatabase()
        ' With no type-5 row, these shared settings become the reported WebState and MemberState,
        ' so both come back as 1.
        CommandLineInfo.MoviePublic = 1
        CommandLineInfo.MovieMember = 1
        Dim db As New DBImage()
        Dim info As MstImageInfo = db.GetImageInfo(1001)
        db.DBClose()
        Assert.True(info.AddFlag)
        Assert.Equal(5, info.ImageType)
        Assert.Equal(1, info.WebState)
        Assert.Equal(1, info.MemberState)

        ' The next read must come from this row: 公開 0 becomes WebState and 画像公開 1 becomes
        ' MemberState, which gives '1001 5 2 0 1 パノラマ p'.
        QueryDatabase("INSERT INTO 画像マスタ (物件番号, 種類, 表示順, 公開, 画像公開, コメント, 簡易コメント) VALUES (1001, 5, 2, 0, 1, 'パノラマ', 'p')")
        db = New DBImage()
        info = db.GetImageInfo(1001)
        db.DBClose()
        Assert.False(info.AddFlag)
        Assert.Equal("1001 5 2 0 1 パノラマ p", String.Join(" ", info.StockNumber, info.ImageType, info.SortNumber, info.WebState,
                                                        info.MemberState, info.Comment, info.SimpleComment))
    End Sub

    <Fact>
    Public Sub DBCloseLeavesOpenAConnectionTheCallerGave()
        NewAppDirWithDatabase()
        ' The connection type comes from the first parameter of DBImage's first constructor, so
        ' the provider is never named; as an Object it is set up and opened by late binding.
        Dim conn As Object = Activator.CreateInstance(GetType(DBImage).GetConstructors()(0).GetParameters()(0).ParameterType)
        conn.ConnectionString = "Data Source=" & Path.Combine(SystemProperty.AppPath, "db", "C7ProDB.mdb")
        conn.Open()
        Dim db As New DBImage(conn)
        db.GetImageInfo(1001)
        db.DBClose()
        ' DBClose must leave a connection it did not open still open; the test disposes it itself.
        Assert.Equal(ConnectionState.Open, conn.State)
        conn.Dispose()
    End Sub

    ''' <summary>A subclass reading a Yes/No column through DBWrapper.</summary>
    Private Class YesNoReader
        Inherits DBWrapper
        Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' The base class's order is kept: run the query, move to the first row, read the column,
        ''' then AllClose.
        ''' </summary>
        Function ReadFlag(sql As String) As Boolean
            ExecuteReader(sql)
            Read()
            ReadFlag = GetBoolField("flag")
            AllClose()
        End Function
    End Class

    <Fact>
    Public Sub GetBoolFieldReadsATrueYesNoValueAsTrue()
        NewAppDirWithDatabase()
        QueryDatabase("CREATE TABLE flags (flag BIT); INSERT INTO flags VALUES (1)")
        Assert.True(New YesNoReader().ReadFlag("SELECT flag FROM flags"))
    End Sub

    Private Shared Function NewImage(stockNumber As Long, memberState As Integer) As MstImageInfo
        Return New MstImageInfo With {.StockNumber = stockNumber, .ImageType = 5, .SortNumber = 1,
                                      .WebState = 1, .MemberState = memberState, .Comment = "", .SimpleComment = ""}
    End Function

    ''' <summary>
    ''' Each case fixes the code and method expected after one insert. For 2001, member state 0
    ''' gives method 1 and member state 1 gives 2. For 1001 in T_取扱物件 the method is 3, and the code
    ''' has 1 in its first two characters as well as its eleventh.
    ''' </summary>
    <Theory>
    <InlineData("0", 1001, 0, "T_取扱物件", "11000000001000000000", 3)>
    <InlineData("1", 2001, 0, "T_不要物件", "00000000001000000000", 1)>
    <InlineData("1", 2001, 1, "T_不要物件", "00000000001000000000", 2)>
    Public Sub AddImageInsertsTheRowAndUpdatesTheCodes(classification As String, stockNumber As Long, memberState As Integer,
                                                      table As String, code As String, method As Integer)
        NewAppDirWithDatabase()
        CommandLineInfo.StockClassification = classification
        Dim db As New DBImage()
        Assert.True(db.AddImage(NewImage(stockNumber, memberState)))
        db.DBClose()

        Assert.Equal(1L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 種類 = 5 AND 物件番号 = " & stockNumber))
        Assert.Equal(code, QueryDatabase("SELECT 画像有無コード FROM " & table & " WHERE 物件番号 = " & stockNumber))
        Assert.Equal(CLng(method), QueryDatabase("SELECT 画像公開方式 FROM " & table & " WHERE 物件番号 = " & stockNumber))
    End Sub

    <Fact>
    Public Sub DeleteImageRemovesTheTypeFiveRowsAndRecomputesTheCodes()
        NewAppDirWithDatabase()
        CommandLineInfo.StockClassification = "1"
        Dim db As New DBImage()
        db.AddImage(NewImage(2001, 1))
        db.DBClose()

        db = New DBImage()
        Assert.True(db.DeleteImage(2001))
        db.DBClose()

        Assert.Equal(0L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 物件番号 = 2001"))
        Assert.Equal("00000000000000000000", QueryDatabase("SELECT 画像有無コード FROM T_不要物件 WHERE 物件番号 = 2001"))
        Assert.Equal(0L, QueryDatabase("SELECT 画像公開方式 FROM T_不要物件 WHERE 物件番号 = 2001"))
    End Sub

    <Fact>
    Public Sub AddImageWithAShortStoredCodeThrowsAndRollsTheInsertBack()
        NewAppDirWithDatabase()
        CommandLineInfo.StockClassification = "0"
        ' A four-character code cannot take the eleventh character, so AddImage must throw, and
        ' the row count shows the insert was undone with it.
        QueryDatabase("UPDATE T_取扱物件 SET 画像有無コード = '0000' WHERE 物件番号 = 1001")
        Dim db As New DBImage()
        Assert.ThrowsAny(Of Exception)(Function() db.AddImage(NewImage(1001, 0)))
        db.DBClose()

        Assert.Equal(0L, QueryDatabase("SELECT COUNT(*) FROM 画像マスタ WHERE 種類 = 5"))
        Assert.Equal("0000", QueryDatabase("SELECT 画像有無コード FROM T_取扱物件 WHERE 物件番号 = 1001"))
    End Sub
End Class

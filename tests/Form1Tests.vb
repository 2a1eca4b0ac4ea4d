Imports Mono.Data.Sqlite

' Each test starts ITEM.Form1 as the program does, on its own copy of the shipped ITEM.MDB in its
' own current directory, and works it through its controls as a user would.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test gets its own form, its
    ''' own folder and an empty message list.
    ''' </summary>
    Private ReadOnly form As ITEM.Form1
    ''' <summary>
    ''' The text of every message box Click meets, in the order the boxes appeared, across all the
    ''' Click calls of one test.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        ' The folder, copy and current directory must all be in place before the form is made,
        ' since the connection opens ITEM.MDB relative to the current directory and fails if the
        ' file is missing.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ITEM.MDB"), Path.Combine(folder, "ITEM.MDB"))
        Environment.CurrentDirectory = folder
        form = New ITEM.Form1
        ' Tests read the boxes and grid right after construction, so whatever the form loads when
        ' shown is already there.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Box(ByVal name As String) As TextBox
        ' Looks only among the form's direct children by control name; a name with no such child
        ' gives Nothing.
        Return form.Controls(name)
    End Function

    Private Sub Type(ByVal name As String, ByVal text As String)
        ' Setting Text raises TextChanged, which is how Total gets recomputed in
        ' TotalIsQuantidadeTimesPreco.
        Box(name).Text = text
    End Sub

    ' Clicks the button, answering each message box it opens with the next reply, in turn; a box
    ' past the replies is noted and closed.
    Private Sub Click(ByVal name As String, ByVal ParamArray replies() As String)
        Dim pending As New Queue(Of String)(replies)
        ' PerformClick blocks while a modal box is open, but the box runs its own message loop, so
        ' this timer still ticks every 50 ms and can read and answer it.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If open Is form Then Continue For
                                       ' The box's text is read by reflection from its non-public
                                       ' field msgbox_text, and it is recorded before any reply is
                                       ' given.
                                       messages.Add(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open))
                                       ' With no replies left, the box is closed unanswered; this
                                       ' is also what happens to any box that appears after the
                                       ' replies run out.
                                       If pending.Count = 0 Then open.Close() : Exit For
                                       ' A reply that names no button is still used up, and the
                                       ' box stays open; the next tick notes its text again and
                                       ' then closes it.
                                       Dim reply As String = pending.Dequeue()
                                       For Each button As Control In open.Controls
                                           If button.Text = reply Then CType(button, Button).PerformClick()
                                       Next
                                       ' Only one box is handled per tick, so a chain such as Yes
                                       ' then OK for a delete is answered over successive ticks.
                                       Exit For
                                   Next
                               End Sub
        timer.Start()
        Try
            CType(form.Controls(name), Button).PerformClick()
        Finally
            ' Disposed even when the click throws, so a stray timer cannot answer boxes in later
            ' clicks.
            timer.Dispose()
        End Try
        ' Fails when fewer boxes appeared than replies were given.
        Assert.Empty(pending)
    End Sub

    Private Function Shown() As String
        ' The same five fields in the same order as Stored, so one string can be compared against
        ' both.
        Return String.Join("|", Box("Codigo").Text, Box("Nome").Text, Box("Quantidade").Text, Box("Preco").Text, Box("Total").Text)
    End Function

    Private Function Grid() As List(Of String)
        Dim names As New List(Of String)
        ' Assumes the grid is bound directly to a DataTable; rows come in the table's order.
        For Each row As DataRow In CType(CType(form.Controls("DataGrid1"), DataGrid).DataSource, DataTable).Rows
            names.Add(row("Nome"))
        Next
        Return names
    End Function

    ' The rows ITEM.MDB holds, read apart from the program.
    Private Function Stored() As List(Of String)
        Dim rows As New List(Of String)
        ' Opened separately with SQLite, so the rows show what was actually written to the file,
        ' not what the form holds.
        Using connection As New SqliteConnection("Data Source=ITEM.MDB")
            connection.Open()
            Using reader As SqliteDataReader = New SqliteCommand("select Codigo, Nome, Quantidade, Preco, Total from Produtos order by Codigo", connection).ExecuteReader()
                While reader.Read()
                    ' Numbers are formatted by ToString in the current culture, so the expected
                    ' strings assume a decimal point.
                    rows.Add(String.Join("|", reader(0), reader(1), reader(2), reader(3), reader(4)))
                End While
            End Using
        End Using
        Return rows
    End Function

    Private Function ReadOnlyBoxes() As Boolean
        Return Box("Codigo").ReadOnly And Box("Nome").ReadOnly And Box("Quantidade").ReadOnly And Box("Preco").ReadOnly
    End Function

    <Fact>
    Public Sub StartShowsFirstProductAndListsAll()
        Assert.Equal("Detalhes dos itens", form.Text)
        ' 15 is Quantidade 10 × Preco 1.5.
        Assert.Equal("1|Caneta|10|1.5|15", Shown())
        Assert.Equal({"Caneta", "Caderno", "Borracha", "Lapis"}, Grid())
    End Sub

    <Fact>
    Public Sub NavigateMovesThroughProducts()
        Click("MoveNext")
        ' 51.6 = 4 × 12.9.
        Assert.Equal("2|Caderno|4|12.9|51.6", Shown())
        Click("MoveLast")
        Assert.Equal("4|Lapis|30|0.8|24", Shown())
        Click("MovePrevious")
        Assert.Equal("3|Borracha|20|0.5|10", Shown())
        Click("MoveFirst")
        Assert.Equal("1|Caneta|10|1.5|15", Shown())
    End Sub

    <Fact>
    Public Sub NavigatePastEitherEndShowsMessageAndKeepsBoxes()
        Click("MovePrevious", "OK")
        Assert.Equal("1|Caneta|10|1.5|15", Shown())
        Click("MoveLast")
        Click("MoveNext", "OK")
        Click("MoveNext", "OK")
        ' The two presses past the last record give different texts, and all three are in order.
        Assert.Equal({"Primeiro registro", "Último registro", "Este é o último registro"}, messages)
        Assert.Equal("4|Lapis|30|0.8|24", Shown())
    End Sub

    <Fact>
    Public Sub AddStoresProductAndLocksBoxes()
        Click("ButADD")
        Type("Codigo", "5")
        Type("Nome", "Regua")
        Type("Quantidade", "3")
        Type("Preco", "2.50")
        Click("ButSAVE", "OK")
        Assert.Equal({"Seus dados foram incluídos com sucesso"}, messages)
        ' Index 4 is the fifth row by Codigo, the new Codigo 5; 7.5 = 3 × 2.50.
        Assert.Equal("5|Regua|3|2.5|7.5", Stored()(4))
        Assert.Contains("Regua", Grid())
        Assert.True(ReadOnlyBoxes())
    End Sub

    <Fact>
    Public Sub AddWithEmptyFieldStoresNothing()
        Click("ButADD")
        Type("Codigo", "5")
        Type("Quantidade", "3")
        Type("Preco", "2.50")
        Click("ButSAVE", "OK")
        Assert.Equal({"Informe o nome do produto."}, messages)
        ' Nome was left empty, so only the prompt appears and the row count stays at the four
        ' shipped rows.
        Assert.Equal(4, Stored().Count)
    End Sub

    <Fact>
    Public Sub EditChangesProductWithThatCodigo()
        Click("MoveNext")
        Click("ButEDIT")
        Assert.Equal("Atualiza", form.Controls("ButSAVE").Text)
        Type("Nome", "Caderno Azul")
        Type("Preco", "10")
        Click("ButSAVE", "OK")
        Assert.Equal({"Registros atualizados com sucesso"}, messages)
        Assert.Equal("2|Caderno Azul|4|10|40", Stored()(1))
        Assert.Equal("Salvar", form.Controls("ButSAVE").Text)
        Assert.True(ReadOnlyBoxes())
        ' A changed Codigo is stored on the product that was shown.
        Click("ButEDIT")
        Type("Codigo", "7")
        Click("ButSAVE", "OK")
        ' By the expected rows, after the first save the form shows Caneta, Codigo 1, and the
        ' second edit renumbers it to 7 while Caderno Azul keeps 2.
        Assert.Equal({"2|Caderno Azul|4|10|40", "3|Borracha|20|0.5|10", "4|Lapis|30|0.8|24", "7|Caneta|10|1.5|15"}, Stored())
    End Sub

    <Fact>
    Public Sub DeleteYesRemovesProductAndReloads()
        Click("ButDELETE", "Yes", "OK")
        ' messages(0) is the confirmation prompt; the exact text, with its doubled and trailing
        ' spaces, is checked.
        Assert.Equal("'Caneta'  Produto Excluido ", messages(1))
        Assert.Equal(3, Stored().Count)
        Assert.Equal("2|Caderno|4|12.9|51.6", Shown())
        Assert.Equal({"Caderno", "Borracha", "Lapis"}, Grid())
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyShownProductEvenTheLast()
        Using connection As New SqliteConnection("Data Source=ITEM.MDB")
            connection.Open()
            ' Leaves Caneta with Codigo 1 plus a second Caneta with Codigo 5, so a delete by name
            ' would remove both rows.
            Call New SqliteCommand("delete from Produtos where Codigo > 1; insert into Produtos values (5, 'Caneta', 2, 1, 2)", connection).ExecuteNonQuery()
        End Using
        Click("ButDELETE", "Yes", "OK")
        Assert.Equal({"5|Caneta|2|1|2"}, Stored())
        Click("ButDELETE", "Yes", "OK")
        ' Deleting the only remaining row must leave both the table and the grid empty.
        Assert.Empty(Stored())
        Assert.Empty(Grid())
    End Sub

    <Fact>
    Public Sub DeleteNoChangesNothing()
        Click("ButDELETE", "No")
        ' Only the confirmation prompt appeared; answering No produced no further box.
        Assert.Single(messages)
        Assert.Equal(4, Stored().Count)
        Assert.Equal("1|Caneta|10|1.5|15", Shown())
    End Sub

    <Fact>
    Public Sub SearchShowsMatchesThenTodosShowsAll()
        Click("MoveLast")
        Type("Txtbusca", "Ca")
        Click("Button1")
        Assert.Equal("1|Caneta|10|1.5|15", Shown())
        ' Both names begin with "Ca"; the first match is shown even though MoveLast was pressed
        ' before.
        Assert.Equal({"Caneta", "Caderno"}, Grid())
        Assert.Equal("Todos", form.Controls("Button1").Text)
        Click("MoveNext")
        Assert.Equal("2|Caderno|4|12.9|51.6", Shown())
        Click("Button1")
        Assert.Equal(4, Grid().Count)
        Assert.Equal("Procurar", form.Controls("Button1").Text)
        Type("Txtbusca", "Zz")
        Click("Button1")
        ' No name matches "Zz", so the grid is bound to an empty table.
        Assert.Empty(Grid())
    End Sub

    <Fact>
    Public Sub SearchWithEmptyBoxAsksForName()
        Click("Button1", "OK")
        Assert.Equal({"Informe o nome do Produto"}, messages)
        Assert.Equal("Procurar", form.Controls("Button1").Text)
    End Sub

    <Fact>
    Public Sub TotalIsQuantidadeTimesPreco()
        Click("ButADD")
        Type("Quantidade", "3")
        Type("Preco", "2.50")
        Assert.Equal("7.5", Box("Total").Text)
        ' A decimal comma where the culture uses one.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' pt-BR uses a decimal comma, so 3 × 2,50 is read and shown as 7,5.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Try
            Type("Preco", "2,50")
            Assert.Equal("7,5", Box("Total").Text)
        Finally
            ' Restored so that the thread's culture does not carry into later tests.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ExitYesClosesWindow()
        Click("ButEXIT", "Yes")
        ' Answering Yes disposes the form, not just hides it.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExitNoKeepsWindow()
        Click("ButEXIT", "No")
        Assert.False(form.IsDisposed)
        Assert.True(form.Visible)
    End Sub

End Class

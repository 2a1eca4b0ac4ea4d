' Keeps a product register in the Jet database ITEM.MDB: one row at a time is shown in text boxes,
' and the Produtos table is listed in a grid. A single ADODB connection opened at load serves
' every query. RS1 is the row the boxes show and the Move buttons walk, while RS is read into a
' DataSet only to feed the grid. Adding, updating, deleting and searching reopen both, so boxes
' and grid match the table again. ButSAVE and Button1 each carry two modes in their Text, and the
' Enabled states keep editing and navigation apart.
Imports ADODB
Imports System.Data.OleDb

Namespace ITEM
Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shared by every recordset and command on the form, so it has to be open before the load
    ''' routines run.
    ''' </summary>
    Private CN As New ADODB.Connection
    ''' <summary>
    ''' Feeds only the grid; Fill reads it through, so it is not used for navigation.
    ''' </summary>
    Private RS As New Recordset
    ''' <summary>
    ''' The row in the text boxes and the one the Move buttons step through; each reload, save,
    ''' delete and search replaces it.
    ''' </summary>
    Private RS1 As New Recordset
    Private da As New OleDbDataAdapter
    Private ds As New DataSet

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CN = New ADODB.Connection

        ' The relative file name is resolved against the process's working directory.
        CN.Open("Provider = MICROSOFT.JET.OLEDB.4.0;data Source=ITEM.MDB ")
        carregaDados()
        CarregaGrid()

    End Sub
    Private Sub carregaDados()


        RS1 = New ADODB.Recordset
        ' A keyset cursor lets the Move buttons scroll both ways; ordering by Codigo makes the
        ' boxes start on the lowest code.
        RS1.Open("select * from Produtos order by Codigo", CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        ' exibeTexto reads the current row, which an empty table doesn't have.
        If Not RS1.EOF Then exibeTexto()


    End Sub
    ''' <summary>
    ''' Needs RS1 on a row, not past either end. Setting Quantidade and Preco fires their
    ''' TextChanged handlers, which recompute Total, so Total is written last and shows the stored
    ''' value.
    ''' </summary>
    Private Sub exibeTexto()

        Codigo.Text = RS1.Fields("Codigo").Value
        Nome.Text = RS1.Fields("Nome").Value
        Quantidade.Text = RS1.Fields("Quantidade").Value
        Preco.Text = RS1.Fields("Preco").Value
        Total.Text = RS1.Fields("total").Value

    End Sub
    Private Sub CarregaGrid()
        RS = New ADODB.Recordset
        RS.Open("select * from Produtos order by Codigo", CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' A new adapter and DataSet each time, because Fill appends to an existing table and the
        ' grid would list rows twice.
        da = New OleDbDataAdapter
        ds = New DataSet


        da.Fill(ds, RS, "Produtos")

        DataGrid1.DataSource = ds.Tables("Produtos")
        DataGrid1.Refresh()
    End Sub
    ''' <summary>
    ''' ButSAVE keeps the Text it has; the update branch always resets it to "Salvar", so a save
    ''' after Add goes to the insert branch.
    ''' </summary>
    Private Sub ButADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButADD.Click
        'Prepara o sistema para a adição de um novo produto
        'Limpa os Textboxes
        Codigo.Text = ""
        Nome.Text = ""
        Quantidade.Text = ""
        Preco.Text = ""
        Total.Text = ""
        'Habilita os Textboxes
        HabilitaTextBox()
        'Coloca o cursor no campo Codigo
        Codigo.Focus()
        'Desabilita alguns botões e Habilita outros
        ButSAVE.Enabled = True
        ButADD.Enabled = False
        ButEDIT.Enabled = False
        ButDELETE.Enabled = False
        ' With navigation off, RS1 can't move and exibeTexto can't overwrite the typed values.
        MoveFirst.Enabled = False
        MovePrevious.Enabled = False
        MoveNext.Enabled = False
        MoveLast.Enabled = False

    End Sub
    ''' <summary>
    ''' Total is left out of both toggles; the Quantidade and Preco handlers fill it.
    ''' </summary>
    Private Sub HabilitaTextBox()

        Codigo.ReadOnly = False
        Nome.ReadOnly = False
        Quantidade.ReadOnly = False
        Preco.ReadOnly = False

    End Sub
    Private Sub DesabilitaTextBox()

        Codigo.ReadOnly = True
        Nome.ReadOnly = True
        Quantidade.ReadOnly = True
        Preco.ReadOnly = True

    End Sub
    Private Sub ButSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSAVE.Click
        'Confirmação para gravar os dados
        If Codigo.Text = "" Or Nome.Text = "" Or Quantidade.Text = "" Or Preco.Text = "" Then
            MsgBox("Informe o nome do produto.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        'Inclui Produto
        If ButSAVE.Text = "Salvar" Then

            'Grava o Produto
            RS1 = New ADODB.Recordset
            ' A static, optimistic recordset is enough to append one row with AddNew and Update.
            RS1.Open("select * from Produtos ", CN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            RS1.AddNew()
            RS1.Fields("Codigo").Value = Codigo.Text
            RS1.Fields("Nome").Value = Nome.Text
            RS1.Fields("Quantidade").Value = Quantidade.Text
            RS1.Fields("Preco").Value = Preco.Text
            RS1.Fields("total").Value = Total.Text
            RS1.Update()
            ' Reloading replaces RS1, so afterwards the boxes show the lowest Codigo, not the new
            ' product, and the grid lists the insert.
            carregaDados()
            CarregaGrid()
            MsgBox("Seus dados foram incluídos com sucesso", MsgBoxStyle.Information, "Dados gravados")

            'Habilita os botões de manipulação
            ButEDIT.Enabled = True
            ButADD.Enabled = True
            ButDELETE.Enabled = True
            ButSAVE.Enabled = False
            MoveFirst.Enabled = True
            MovePrevious.Enabled = True
            MoveNext.Enabled = True
            MoveLast.Enabled = True
            DesabilitaTextBox()

        End If

        ' Tested after the insert branch, so setting the Text back to "Salvar" below doesn't also
        ' run an insert on the same click. After an insert the Text is still "Salvar" and this
        ' branch is skipped.
        If ButSAVE.Text = "Atualiza" Then


        RS1 = New ADODB.Recordset
        ' The row found is the one whose code was shown when Editar was clicked, so a changed
        ' code is stored on that product.
        RS1.Open("select * from Produtos where codigo=" & CInt(Codigo.Tag), CN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            RS1.Fields("Codigo").Value = Codigo.Text
            RS1.Fields("Nome").Value = Nome.Text
            RS1.Fields("Quantidade").Value = Quantidade.Text
            RS1.Fields("Preco").Value = Preco.Text
            RS1.Fields("total").Value = Total.Text
            RS1.Update()
            carregaDados()
            CarregaGrid()
            MsgBox("Registros atualizados com sucesso", MsgBoxStyle.Information, "Atualiza")
            ButADD.Enabled = True
            ButSAVE.Text = "Salvar"
            ButSAVE.Enabled = False
            ButEDIT.Enabled = True
            ButDELETE.Enabled = True
            MoveFirst.Enabled = True
            MovePrevious.Enabled = True
            MoveNext.Enabled = True
            MoveLast.Enabled = True
            DesabilitaTextBox()


        End If

    End Sub
    Private Sub ButDELETE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDELETE.Click
        'Confirmação de exclusão

        Dim I As String
        I = MsgBox("Confirma exclusão deste produto   '" & Nome.Text & "' ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Excluir")
        ' Any answer other than No goes on to delete.
        If I = vbNo Then Exit Sub


        'Excluir o produto
        RS1 = New Recordset
        ' Removes the product shown, found by its Codigo.
        RS1.Open("DELETE  from Produtos where Codigo = " & Val(Codigo.Text), CN, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        MsgBox("'" & Nome.Text & "'  Produto Excluido ", MsgBoxStyle.Information, "Excluido")

        ' Both reloads drop the deleted row: the grid gets a new DataSet and RS1 reopens at the
        ' lowest Codigo.
        CarregaGrid()
        carregaDados()

    End Sub
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' An error in RS1 or in exibeTexto, such as MoveFirst on an empty recordset, is skipped.
        ' Boxes not yet copied keep their old text.
        On Error Resume Next
        RS1.MoveFirst()
        exibeTexto()
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        On Error Resume Next
        ' Verifica se Posição atual é o último registro
        If RS1.EOF = True Then
            MsgBox("Este é o último registro", MsgBoxStyle.Information, "Último")
            Exit Sub
        End If
        ' Stepping past the last row leaves RS1 at EOF with the boxes still on the last product.
        ' The next click stops at the first check without moving.
        RS1.MoveNext()
        'Verifica se chegou ao final da tabela
        If RS1.EOF = True Then
            MsgBox("Último registro", MsgBoxStyle.Information, "Fim")
            Exit Sub
        End If
        exibeTexto()
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        On Error Resume Next
        'Verifica se a posicão é o primeiro registro
        If RS1.BOF = True Then
            MsgBox("Primeiro registro", MsgBoxStyle.Information, "Primeiro")
            Exit Sub
        End If
        ' As in MoveNext: after reaching BOF, the next click stops at the first check.
        RS1.MovePrevious()
        'Verifica se esta no inicio do arquivo
        If RS1.BOF = True Then
            MsgBox("Primeiro registro", MsgBoxStyle.Information, "Primeiro")
            Exit Sub
        End If
        exibeTexto()
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        On Error Resume Next
        RS1.MoveLast()
        exibeTexto()
    End Sub

    Private Sub ButEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEXIT.Click
        ' Closing the startup form ends Application.Run in Main, and with it the program.
        If MsgBox("Confirma encerramento do sistema ? ", MsgBoxStyle.YesNo, "Encerrar") = _
                                                                                         MsgBoxResult.Yes Then Me.Close()

    End Sub
    Private Sub Total_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Total.KeyPress
        ' Any key pressed in Total rewrites it from the other two boxes. Val takes the leading
        ' number of Quantidade, so "12 cx" counts as 12 and empty text as 0.
        Total.Text = Val(Quantidade.Text) * If(IsNumeric(Preco.Text), CDbl(Preco.Text), 0)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Button1.Text = "Procurar" Then
            If Txtbusca.Text = "" Then
                MsgBox("Informe o nome do Produto", MsgBoxStyle.Critical, "Nome do Produto")
                Exit Sub
            End If

            da = New OleDbDataAdapter
            ds = New DataSet
            RS1 = New ADODB.Recordset
            ' Matches names that begin with the typed text. A quote is doubled so it stays inside
            ' the literal, for example "Pão d'água" becomes "Pão d''água".
            Dim Busca As String = "SELECT * FROM Produtos WHERE Nome LIKE '" & Replace(Txtbusca.Text, "'", "''") & "%' "
            RS1.Open(Busca, CN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            ' When no name matches there is no row to show.
            If Not RS1.EOF Then
                RS1.MoveFirst()
                exibeTexto()
            End If

            ' Fill reads its recordset through, so the grid gets its own and RS1 stays on the
            ' first match for navigation.
            RS = New ADODB.Recordset
            RS.Open(Busca, CN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            da.Fill(ds, RS, "ITEM")
            ' Tables(0) is the only table in the fresh DataSet, named "ITEM" here rather than
            ' "Produtos".
            DataGrid1.DataSource = ds.Tables(0)
            Button1.Text = "Todos"
        Else
            Button1.Text = "Procurar"
            ' Reloads grid and RS1 from the whole table, so navigation again covers every product
            ' instead of only the matches.
            CarregaGrid()
            carregaDados()
        End If
    End Sub

    Private Sub Preco_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Preco.TextChanged
        ' Preco is read with the current culture's decimal point, as it is when stored, so "3" and
        ' "2,50" give 7,5 where the comma is the decimal point. Non-numeric text counts as 0.
        Total.Text = Val(Quantidade.Text) * If(IsNumeric(Preco.Text), CDbl(Preco.Text), 0)


    End Sub

    Private Sub Quantidade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quantidade.TextChanged
        ' The same formula as the Preco handler, so a change in either box keeps Total current
        ' while typing.
        Total.Text = Val(Quantidade.Text) * If(IsNumeric(Preco.Text), CDbl(Preco.Text), 0)

    End Sub

    Private Sub ButEDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEDIT.Click
        ' Tag keeps the code from before any change until the save, so the update can find the row
        ' even if Codigo is edited. The save passes it through CInt, so it has to be numeric.
        Codigo.Tag = Codigo.Text
        HabilitaTextBox()
        ButEDIT.Enabled = False
        ButADD.Enabled = False
        ButDELETE.Enabled = False
        ButSAVE.Enabled = True
        ButSAVE.Text = "Atualiza"
        ' Navigation stays off until the update, so RS1 and the boxes can't move to another
        ' product while it is being edited.
        MoveFirst.Enabled = False
        MovePrevious.Enabled = False
        MoveNext.Enabled = False
        MoveLast.Enabled = False

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Windows Forms and the COM ADODB objects need a single-threaded apartment. Run shows the form
    ''' and returns when it closes.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(New Form1)
    End Sub

End Class
End Namespace

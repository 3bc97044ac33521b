' Runs the main window that lists sales or purchase documents from a statement query, lets the
' user queue chosen ones as e-mail tasks, and turns those tasks into PDF reports mailed to each
' client or provider. On load it checks the license counters to enable or disable the command
' buttons, adds the checkbox and status-icon columns, loads the task grid DataMail and reads the
' report folder, delete flag and loop interval. Queued tasks are sent either once, for the
' selected rows on the UI thread, or in a timed loop where Timer1 counts ticks in C and starts
' BackgroundWorker1 every SegConf ticks to run EjecutarMultiTareas. Both paths share the Estatus
' codes 0 to 4, the images Imag0 to Imag4, the log box RichTextBox1 that GuardarLog saves to a
' file, and the button states set by Apagar and Prender.
Imports System.IO
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading

Public Class Form5
    ''' <summary>
    ''' Elapsed-time clock shown by ActualizarTiempo. Milisegundo counts tenths, because Timer1_Tick
    ''' rolls it into Segundo after ten ticks, and RunWorkerCompleted zeroes all four after each
    ''' background run.
    ''' </summary>
    Dim Hora, Minuto, Segundo, Milisegundo As Integer 'Tiempo Timer
    ''' <summary>
    ''' Holds the document side being shown: "Ventas", "Compras" or empty. FiltrarDataListVentas and
    ''' CargarTipoDocumentos do nothing while it is empty, so nothing is listed until Button1 or
    ''' Button2 is pressed.
    ''' </summary>
    Dim BotonSel As String 'Boton Panel Menu
    ''' <summary>
    ''' Report folder and delete flag read by CargarConfig. RutaConf is used as a prefix for each
    ''' per-recipient folder and is joined with no separator added. ElimConf "1" makes both send
    ''' paths delete the PDFs after a successful e-mail.
    ''' </summary>
    Dim RutaConf, ElimConf As String 'Configuraciones Generales
    ''' <summary>
    ''' ex and ey hold the cursor offset inside MenuStrip1 when a drag starts. C counts Timer1 ticks
    ''' since the last scheduled run. SegConf is that run interval in ticks, already multiplied by
    ''' 10 in CargarConfig.
    ''' </summary>
    Dim ex, ey, C, SegConf As Integer 'Mover Formulario por menu principal
    ''' <summary>
    ''' True only between MouseDown and MouseUp on MenuStrip1, so MouseMove drags the form only
    ''' while the button is held.
    ''' </summary>
    Dim Arrastre As Boolean 'Mover Formulario por menu principal
    ''' <summary>
    ''' False right after Button7 starts the loop, which tells the next tick to launch a run at
    ''' once. That tick then sets it True.
    ''' </summary>
    Dim Primer As Boolean 'Ejecutar Background
    'Status de Estatus DataGrid
    Dim Imag0, Imag1, Imag2, Imag3, Imag4 As Image
    '----------------------------------------------------------------

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Setting the culture here makes number and date formatting follow Spanish rules, so the
        ' "##,##0.00" total format shows 1234.5 as 1.234,50.
        Application.CurrentCulture = New CultureInfo("es-ES") 'Cultura español (España)
        System.Net.ServicePointManager.Expect100Continue = False 'Envio Emails por Microsoft
        ' DoWork runs EjecutarMultiTareas on the worker thread, which reads DataMail's cells there
        ' and writes to DataMail, RichTextBox1 and the buttons through Invoke. This turns off the
        ' cross-thread check that the reads would otherwise trip when a debugger is attached.
        Form.CheckForIllegalCrossThreadCalls = False 'Todo objeto es modificable ya que el proceso corre en background
        ' The log box stays hidden until a run starts. Timer1_Tick and the run methods show it,
        ' and Prender hides it again.
        RichTextBox1.Visible = False

        '----------Status de Estatus DataGrid
        Imag0 = My.Resources.DM2_20x20
        ' Each image stands for one Estatus code, from Imag0 for 0 up to Imag4 for 4.
        ' ActStyleDataG maps them, and the run methods also set them directly.
        Imag1 = My.Resources.CheckP
        Imag2 = My.Resources.Pdf_20x20
        Imag3 = My.Resources.SobreEmail_40x40
        Imag4 = My.Resources.XP

        ' BotonPres is shared with the confirmation dialog. Button5 writes a prompt into it before
        ' showing Form7 and reads the answer from it afterwards, so clearing it here keeps an old
        ' answer from being read.
        BotonPres = ""
        BotonSel = ""
        Label5.Text = BotonSel

        'Verificacion de dias de licencia
        FechaSaint = VerFechaSaint()
        ' The four counters come from the license helpers and are tested in the If chain below,
        ' where only the first matching branch runs.
        Dim DiasL As Integer = DiasLic() 'Dias que faltan para que venca la licencia
        Dim DiasS As Integer = DiasSinValidar() 'Dias que faltan para que vuelva a ver que vencio y deba validar licencia
        Dim DiasSa As Integer = DiasLicApi() 'Dias que faltan para que venza la licencia de Saint
        Dim TipoL As Integer = TipoLic() '1: Produccion, 2 o 3: Demo 
        ' InsertarReg is called only when DiasSinValidar returns exactly 15, not for 14 or 16.
        If DiasS = 15 Then
            InsertarReg()
        End If
        ' Branch order matters. A production license (TipoL 1) with 10 days left takes the warning
        ' branch, so the 60-day validation check and the Saint check below are not reached for it.
        ' A demo license (TipoL 2 or 3) with the same 10 days falls through to those checks.
        If DiasL <= 0 Then 'Dias de la licencia vencida
            Desactivar()
            Label6.Text = "Licencia Vencida"
            MsgBox("Licencia ELDATIA Vencida Llame a su representante Saint para su activación!!!", vbCritical)
        ElseIf DiasL <= 30 And DiasL >= 1 And TipoL = 1 Then 'Dias para que venza
            Label6.Text = "Licencia " & DiasL & " Dias"
            MsgBox("Su Licencia cuenta con " & DiasL & " dias para su vencimiento" & vbCr & "Llame a su representante Saint para su recarga!!!", vbInformation)
        ElseIf DiasS >= 60 Then 'Dias desde que no se valido licencia en la nube
            Desactivar()
            Label6.Text = "Valide Licencia"
            MsgBox("Licencia con mas de 60 dias sin validar" & vbCr & "Presione Licenciamiento y valide", vbInformation)
        ElseIf DiasSa <= 0 Then 'Verificar licencia Saint
            Desactivar()
            Label6.Text = "Licencia Saint Vencida"
            MsgBox("Licencia Saint Vencida Llame a su representante Saint para su activación!!!", vbCritical)
        Else
            ' In the last branch TipoL 1 is labelled as a normal license and any other value as a
            ' demo. Both cases enable all eleven buttons.
            If TipoL = 1 Then
                Label6.Text = "Licencia " & DiasL & " Dias"
            Else
                Label6.Text = "Licencia Demo " & DiasL & " Dias"
            End If
            Activar()
        End If

        ' CargarCheckGrid must run before CargarDataMail, because CargarDataMail sets the width of
        ' the Stat column and ActStyleDataG writes images into it.
        CargarCheckGrid() 'Carga Check del Datas
        CargarDataMail() 'Carga DataMail con Tareas
        ' The configuration is read last, since RutaConf, ElimConf and SegConf are needed only
        ' once a send or a timed run starts.
        CargarConfig()

    End Sub
    ''' <summary>
    ''' Reads the first configuration row into RutaConf, ElimConf and SegConf and fills a default
    ''' for each empty value. It is called again after Form6 closes, so edits take effect without a
    ''' restart.
    ''' </summary>
    Public Sub CargarConfig()

        Dim ARCON As DataTable

        ARCON = MostrarCONFIG()

        ' With no row, the three fields keep the values they already had. The defaults below then
        ' apply only to those still empty or zero.
        If ARCON.Rows.Count > 0 Then
            RutaConf = ARCON.Rows(0)("RutaReport").ToString
            ElimConf = ARCON.Rows(0)("EliminaReport").ToString
            ' SegBucle has to hold integer text here, because CInt is applied to its string form.
            SegConf = CInt(ARCON.Rows(0)("SegBucle").ToString)
        End If

        If RutaConf = "" Then
            RutaConf = RutReportMail 'Ruta por defecto
        End If
        If ElimConf = "" Then
            ElimConf = "1" 'Eliminar por defecto
        End If

        ' An Integer compared with Nothing is compared with 0, so both a zero SegBucle and an
        ' unset value give the 600-tick default.
        If SegConf = Nothing Then
            SegConf = 600 '60 Segundos por defecto
        Else
            ' Seconds become ticks here, since Timer1_Tick counts ten ticks per displayed second.
            ' SegBucle 30 gives SegConf 300, which means a run every 300 ticks, or 30 clock
            ' seconds.
            SegConf = SegConf * 10
        End If

    End Sub
    ''' <summary>
    ''' Enables all eleven command buttons. In this file it is called only from the final branch of
    ''' the license check in Form5_Load.
    ''' </summary>
    Public Sub Activar()
        Button1.Enabled = True
        Button2.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        Button7.Enabled = True
        Button8.Enabled = True
        Button9.Enabled = True
        Button10.Enabled = True
        Button11.Enabled = True
    End Sub
    ''' <summary>
    ''' Disables all eleven command buttons when a license check fails. The menu items, including
    ''' the license dialog that the message boxes point to, stay usable.
    ''' </summary>
    Public Sub Desactivar()
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        Button8.Enabled = False
        Button9.Enabled = False
        Button10.Enabled = False
        Button11.Enabled = False
    End Sub
    ''' <summary>
    ''' Rebinds DataList to the client or provider statement query, using the text filter, the
    ''' selected document type and the date range. It then reapplies the column layout.
    ''' </summary>
    Public Sub FiltrarDataListVentas()

        If BotonSel = "Ventas" Or BotonSel = "Compras" Then
            ' The user's * wildcard becomes %, so " ABC* " is trimmed and sent as "ABC%". An empty
            ' box is sent as an empty string.
            Dim Cadena As String = Replace(Trim(TextBox1.Text), "*", "%") 'Filtrar por Codigo o Alias
            ' SelectedValue is set only once CargarTipoDocumentos has bound ComboBox1, which
            ' Button1 and Button2 do before calling here.
            Dim TipoDoc As String = ComboBox1.SelectedValue.ToString
            ' Both dates are sent as yyyyMMdd text, with year, month and day run together and no
            ' separators.
            Dim DesdeF As String = Format(DateTimePicker1.Value, "yyyyMMdd")
            Dim HastaF As String = Format(DateTimePicker2.Value, "yyyyMMdd")

            If BotonSel = "Ventas" Then
                DataList.DataSource = MostrarEdoCuentaClie("", TipoDoc, "", Cadena, DesdeF, HastaF) 'Estado de cuenta de clientes
                ' CargarDataList runs after every rebind because each new data source brings its
                ' own columns, which need their headers, widths and visibility set again.
                CargarDataList()
            ElseIf BotonSel = "Compras" Then
                DataList.DataSource = MostrarEdoCuentaProv("", TipoDoc, "", Cadena, DesdeF, HastaF) 'Estado de cuenta de proveedores
                CargarDataList()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds the unbound Sel checkbox column to DataList and the unbound Stat image column to
    ''' DataMail. They are added once, before any data source is bound, and stay in place when the
    ''' grids are rebound, so a second call would add a second pair.
    ''' </summary>
    Public Sub CargarCheckGrid()

        Dim Col As New DataGridViewCheckBoxColumn()
        DataList.Columns.Add(Col)
        Col.Name = "Sel"
        Col.Width = 30
        ' A user click stores 1 or 0 in Sel. CheckBox1 writes True or False directly, and
        ' CrearTarea reads either kind of value as a Boolean.
        Col.TrueValue = 1
        Col.FalseValue = 0
        Col.DisplayIndex = 0
        Col.Frozen = False

        Dim Col1 As New DataGridViewImageColumn()
        DataMail.Columns.Add(Col1)
        Col1.Name = "Stat"
        Col1.Width = 40
        Col1.DisplayIndex = 0
        Col1.Frozen = False
        ' This image is the cell default, shown in any row that ActStyleDataG has not set, such as
        ' one whose Estatus is outside 0 to 4.
        Col1.Image = My.Resources.DM2_20x20
        Col1.ImageLayout = DataGridViewImageCellLayout.Zoom

    End Sub
    Public Sub CargarTipoDocumentos()

        If BotonSel = "Ventas" Or BotonSel = "Compras" Then

            Dim TipoDocs As New DataTable 'Datatable de tipos de documentos, se utiliza para el ComboBox
            TipoDocs.Columns.Add("TipoDoc")
            TipoDocs.Columns.Add("Descrip")
            TipoDocs.Rows.Add("", "Todos")
            TipoDocs.Rows.Add("FAC", "Factura")
            TipoDocs.Rows.Add("DEV", "Dev Factura")
            TipoDocs.Rows.Add("RetIVA", "Retencion IVA")
            TipoDocs.Rows.Add("RetISLR", "Retencion ISLR")
            TipoDocs.Rows.Add("PAG", "Pagos")
            TipoDocs.Rows.Add("ADE", "Adelantos")
            TipoDocs.Rows.Add("ANT", "Anticipos")
            TipoDocs.Rows.Add("N/E", "Nota de Entrega")
            TipoDocs.Rows.Add("DEV N/E", "Dev de Nota de Entrega")

            If BotonSel = "Ventas" Then
                TipoDocs.Rows.Add("N/C ADM", "Nota de Credito x Admin")
                TipoDocs.Rows.Add("N/C DEV", "Nota de Credito x Dev Venta")
                TipoDocs.Rows.Add("N/D", "Nota de Debito")
                TipoDocs.Rows.Add("PRE", "Presupuesto")
                TipoDocs.Rows.Add("PED", "Pedido")
            ElseIf BotonSel = "Compras" Then
                TipoDocs.Rows.Add("N/D ADM", "Nota de Debito x Admin")
                TipoDocs.Rows.Add("N/D DEV", "Nota de Debito x Dev Venta")
                TipoDocs.Rows.Add("N/C", "Nota de Credito")
                TipoDocs.Rows.Add("O/C", "Orden de Compra")
                TipoDocs.Rows.Add("COTZ", "Cotización")
            End If

            TipoDocs.Rows.Add("ESP", "Documento en Espera")
            TipoDocs.Rows.Add("CUO", "Cuotas")
            TipoDocs.Rows.Add("GIR", "Giros")
            TipoDocs.Rows.Add("AJU", "Ajustes")
            ' A new table is bound on every call, so switching between Ventas and Compras replaces
            ' the whole list.
            ComboBox1.DataSource = TipoDocs 'Se genera un ComboBox con los tipos de documentos
            ComboBox1.ValueMember = "TipoDoc"
            ComboBox1.DisplayMember = "Descrip"
            ComboBox1.Text = "Todos"

        End If

    End Sub
    ''' <summary>
    ''' Sets headers, read-only state, visibility, widths and formats on the DataList columns after
    ''' a rebind. Every named column has to exist in the query result, because Columns.Item throws
    ''' for an unknown name.
    ''' </summary>
    Public Sub CargarDataList()

        DataList.Columns.Item("TipoDoc").HeaderText = "Tipo"
        DataList.Columns.Item("NumeroD").HeaderText = "Documento"
        DataList.Columns.Item("Descrip").HeaderText = "Descripión"
        DataList.Columns.Item("FechaE").HeaderText = "Fecha"
        DataList.Columns.Item("MtoTotal").HeaderText = "Total"
        DataList.Columns.Item("Email").HeaderText = "Email"

        ' All columns are locked first and only the seven listed stay visible. Sel and Email are
        ' then reopened, so the user can tick rows and correct an address before CrearTarea copies
        ' it.
        For Each NomCol As DataGridViewColumn In DataList.Columns
            NomCol.ReadOnly = True
            Select Case NomCol.Name
                Case "TipoDoc", "NumeroD", "Descrip", "FechaE", "MtoTotal", "Email", "Sel"
                    NomCol.Visible = True
                Case Else
                    NomCol.Visible = False
            End Select
        Next
        DataList.Columns.Item("Sel").ReadOnly = False
        DataList.Columns.Item("Email").ReadOnly = False
        DataList.Columns.Item("Sel").Width = 30
        DataList.Columns.Item("TipoDoc").Width = 50
        DataList.Columns.Item("NumeroD").Width = 85
        DataList.Columns.Item("Descrip").Width = 340
        DataList.Columns.Item("FechaE").Width = 60
        DataList.Columns.Item("MtoTotal").Width = 80
        DataList.Columns.Item("Email").Width = 190
        ' Under the es-ES culture set at load, the total shows a comma before the decimals and the
        ' date shows as day/month/year.
        DataList.Columns.Item("MtoTotal").DefaultCellStyle.Format = "##,##0.00"
        DataList.Columns.Item("FechaE").DefaultCellStyle.Format = "dd/MM/yyyy"

    End Sub
    ''' <summary>
    ''' Forces a 6.5-point regular font on every DataList cell each time the cell is formatted,
    ''' keeping the current font family.
    ''' </summary>
    Private Sub DataList_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataList.CellFormatting
        e.CellStyle.Font = New Drawing.Font(e.CellStyle.Font.Name, 6.5, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' Rebinds DataMail to the task list, styles the header and shows only the date, type, number,
    ''' description, e-mail and status-icon columns. It then repaints the icons. The hidden columns,
    ''' such as Estatus, CodTarea, Tabla, ID, NroUnico, NombreRep and the Tipo fields, are still
    ''' read by the send paths.
    ''' </summary>
    Public Sub CargarDataMail()

        DataMail.DataSource = MostrarTAREAS()

        'Formato encabezado DataMail
        DataMail.ColumnHeadersDefaultCellStyle.BackColor = Color.Azure
        DataMail.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(0, 0, 64)
        DataMail.Columns.Item("FechaT").HeaderText = "Fecha Tarea"
        DataMail.Columns.Item("TipoDoc").HeaderText = "Tipo"
        DataMail.Columns.Item("NumeroD").HeaderText = "Numero Doc"
        DataMail.Columns.Item("Descrip").HeaderText = "Descripción"
        DataMail.Columns.Item("Email").HeaderText = "Email"

        For Each NomCol As DataGridViewColumn In DataMail.Columns
            Select Case NomCol.Name
                Case "FechaT", "TipoDoc", "NumeroD", "Descrip", "Email", "Stat"
                    NomCol.Visible = True
                Case Else
                    NomCol.Visible = False
            End Select
        Next

        DataMail.Columns.Item("Stat").Width = 40
        DataMail.Columns.Item("FechaT").Width = 110
        DataMail.Columns.Item("TipoDoc").Width = 50
        DataMail.Columns.Item("NumeroD").Width = 90
        DataMail.Columns.Item("Descrip").Width = 280
        DataMail.Columns.Item("Email").Width = 180
        ' Rebinding leaves the unbound Stat cells at their default image, so the icons are set
        ' again from each row's Estatus.
        ActStyleDataG(DataMail)

    End Sub
    ''' <summary>
    ''' Applies the same 6.5-point font rule as DataList, here to the task grid.
    ''' </summary>
    Private Sub DataMail_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataMail.CellFormatting
        e.CellStyle.Font = New Drawing.Font(e.CellStyle.Font.Name, 6.5, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' A header click reorders the rows, and the icons are set again so each one still matches its
    ''' own row's Estatus.
    ''' </summary>
    Private Sub DataMail_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataMail.ColumnHeaderMouseClick
        ActStyleDataG(DataMail)
    End Sub
    ''' <summary>
    ''' Maps each DataMail row's Estatus text to an icon in Stat, from 0 to Imag0 up to 4 to Imag4;
    ''' any other value leaves the cell unchanged. The argument is used only for the row-count check
    ''' while the loop walks DataMail, and both calls in this file pass DataMail.
    ''' </summary>
    Public Sub ActStyleDataG(DataGrid As DataGridView)

        If DataGrid.Rows.Count > 0 Then
            For Each FilaGrid As DataGridViewRow In DataMail.Rows
                Dim StatusTar As String = FilaGrid.Cells("Estatus").FormattedValue
                If StatusTar = "0" Then '0: Generado
                    FilaGrid.Cells("Stat").Value = Imag0
                ElseIf StatusTar = "1" Then ' 1: Enviado
                    FilaGrid.Cells("Stat").Value = Imag1
                ElseIf StatusTar = "2" Then ' 2: Pendiente
                    FilaGrid.Cells("Stat").Value = Imag2
                ElseIf StatusTar = "3" Then ' 3: Pendiente para enviar email
                    FilaGrid.Cells("Stat").Value = Imag3
                ElseIf StatusTar = "4" Then ' 4: Error
                    FilaGrid.Cells("Stat").Value = Imag4
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Clicking the search picture runs the filter again with the current inputs.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        FiltrarDataListVentas()
    End Sub
    ''' <summary>
    ''' Picking a type in the combo filters at once. SelectionChangeCommitted fires only for user
    ''' choices, not for the Text set in CargarTipoDocumentos.
    ''' </summary>
    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        FiltrarDataListVentas()
    End Sub
    ''' <summary>
    ''' Each menu dialog is shown modally on its default instance and closed afterwards, so the next
    ''' open gets a new form.
    ''' </summary>
    Private Sub LicenciaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenciaToolStripMenuItem.Click
        Form4.ShowDialog()
        Form4.Close()
    End Sub
    Private Sub ConexiónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConexiónToolStripMenuItem.Click
        Form2.ShowDialog()
        Form2.Close()
    End Sub
    Private Sub ConfEmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfEmailToolStripMenuItem.Click
        Form8.ShowDialog()
        Form8.Close()
    End Sub
    ''' <summary>
    ''' CargarConfig runs again after Form6 closes, so a changed folder, delete flag or interval is
    ''' used by the next run.
    ''' </summary>
    Private Sub ConfiguraciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConfiguraciónToolStripMenuItem.Click
        Form6.ShowDialog()
        Form6.Close()
        CargarConfig()
    End Sub
    Private Sub BtnCerrar_Click(sender As Object, e As EventArgs) Handles BtnCerrar.Click
        Close()
        Form1.Close()
    End Sub
    Private Sub BtnMax_Click(sender As Object, e As EventArgs) Handles BtnMax.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub
    Private Sub BtnMin_Click(sender As Object, e As EventArgs) Handles BtnMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    ''' <summary>
    ''' Switches to the client side: it clears the select-all box, rebuilds the type list for Ventas
    ''' and lists the matching documents.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        BotonSel = "Ventas"
        Label5.Text = BotonSel
        CheckBox1.Checked = False
        CargarTipoDocumentos()
        FiltrarDataListVentas()
    End Sub

    ''' <summary>
    ''' Does the same steps as Button1 for the provider side. The order matters, since
    ''' FiltrarDataListVentas reads the ComboBox1.SelectedValue that CargarTipoDocumentos binds.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        BotonSel = "Compras"
        Label5.Text = BotonSel
        CheckBox1.Checked = False
        CargarTipoDocumentos()
        FiltrarDataListVentas()
    End Sub

    ''' <summary>
    ''' Shows one fixed report on screen with fixed parameter values. It passes the same seven
    ''' names, quoted values and operators that CargarReport builds, and its return value is not
    ''' checked.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ImprimirRPT("0", "Orden de compra Lanrelin", "C:\SOLDANEX\EldaTia\ReportEldaTia\Orden de compra Lanrelin", "1", "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'','00000','00002721','','','L',''", "=,=,=,=,=,=,=", "Screen")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        CrearTarea()

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If DataMail.Rows.Count > 0 Then
            BotonPres = "Eliminar tareas?"
            Form7.ShowDialog()
            Form7.Close()
            If BotonPres = "Seleccion" Then
                For Fila = 0 To DataMail.SelectedRows.Count - 1
                    Dim Cod As String = DataMail.SelectedRows(Fila).Cells("CodTarea").FormattedValue
                    BorrarTarea(Cod)
                Next
                CargarDataMail() ' Carga DataMail con Tareas
            ElseIf BotonPres = "Todo" Then
                For Fila = 0 To DataMail.Rows.Count - 1
                    Dim Cod As String = DataMail.Rows(Fila).Cells("CodTarea").FormattedValue
                    BorrarTarea(Cod)
                Next
                CargarDataMail() ' Carga DataMail con Tareas
            End If
            ' Cleared so that a later dialog does not see this answer.
            BotonPres = ""
        End If

    End Sub

    ''' <summary>
    ''' Runs the selected tasks synchronously on the UI thread. Button8 is disabled because there is
    ''' no background run to stop, and Prender at the end of EjecutarTareaUnica enables it again.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Button8.Enabled = False
        EjecutarTareaUnica()

    End Sub
    ''' <summary>
    ''' Starts the timed loop. Resetting Primer makes the next tick launch a run at once, and C
    ''' restarts the interval count. Apagar leaves Button8 enabled so the loop can be stopped.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        'Timer Bucle
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        Primer = False
        C = 0
        Timer1.Start()

        Apagar()

    End Sub

    ''' <summary>
    ''' Stops the loop, so no further ticks start runs, and asks a running worker to cancel.
    ''' EjecutarMultiTareas checks CancellationPending only before each row of its inner pass, so a
    ''' report or e-mail already under way finishes first. Prender runs at once, so the buttons are
    ''' enabled while the worker may still be finishing.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        Timer1.Stop()

        If BackgroundWorker1.IsBusy = True Then
            If BackgroundWorker1.WorkerSupportsCancellation = True Then
                BackgroundWorker1.CancelAsync()
            End If
        End If

        Prender()

    End Sub

    ''' <summary>
    ''' Buttons 9, 10 and 11 pass 1, 2 and 3 to CargarReport, giving screen, printer and PDF output
    ''' of the current DataList row.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim VerPantImpPDF As Integer = 1 'Variable para identificar ver en pantalla, Imprimir o pdf al momento de cargar el reporte
        CargarReport(VerPantImpPDF)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim VerPantImpPDF As Integer = 2 'Variable para identificar ver en pantalla, Imprimir o pdf al momento de cargar el reporte
        CargarReport(VerPantImpPDF)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim VerPantImpPDF As Integer = 3 'Variable para identificar ver en pantalla, Imprimir o pdf al momento de cargar el reporte
        CargarReport(VerPantImpPDF)
    End Sub
    ''' <summary>
    ''' Produces the report for DataList's current row on screen, on a chosen printer or as a PDF
    ''' file. It passes ImprimirRPT the report name from FmtNme plus seven parameter names, quoted
    ''' values and = operators. Any result whose first |-separated part is Error shows its second
    ''' part in a message box.
    ''' </summary>
    Public Sub CargarReport(ByRef Ver_Pant_Imp_PDF As Integer)

        If DataList.Rows.Count > 0 Then

            Dim FilaReg As DataGridViewRow = DataList.CurrentRow
            Dim Respuesta As String = ""
            Dim CodClie As String = ""
            Dim CodProv As String = ""
            Dim TipoFac As String = ""
            Dim TipoCxC As String = ""
            Dim TipoCom As String = ""
            Dim TipoCxP As String = ""

            Dim Tabla As String = FilaReg.Cells("Tabla").FormattedValue
            Dim TipoDoc As String = FilaReg.Cells("TipoDoc").FormattedValue
            Dim CodDoc As String = FilaReg.Cells("ID").FormattedValue
            Dim NumeroD As String = FilaReg.Cells("NumeroD").FormattedValue
            Dim NombreRep As String = FilaReg.Cells("FmtNme").FormattedValue

            ' Tabla decides which side the ID belongs to. Ventas fills CodClie, TipoFac and
            ' TipoCxC; any other value fills CodProv, TipoCom and TipoCxP, and the other three are
            ' sent as empty quotes. For a Ventas row with ID C01 and number 45, the value list
            ' starts 'C01','','45'.
            If Tabla = "Ventas" Then
                CodClie = CodDoc
                TipoFac = FilaReg.Cells("TipoFac").FormattedValue
                TipoCxC = FilaReg.Cells("TipoCxC").FormattedValue
            Else
                CodProv = CodDoc
                TipoCom = FilaReg.Cells("TipoCom").FormattedValue
                TipoCxP = FilaReg.Cells("TipoCxP").FormattedValue
            End If

            If Ver_Pant_Imp_PDF = 1 Then 'Este es el ver en pantalla
                Respuesta = ImprimirRPT("0", NombreRep, "Pantalla", "1", "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'" & CodClie & "','" & CodProv & "','" & NumeroD & "','" & TipoFac & "','" & TipoCxC & "','" & TipoCom & "','" & TipoCxP & "'", "=,=,=,=,=,=,=", "Screen")
            ElseIf Ver_Pant_Imp_PDF = 2 Then 'Este es el imprimir

                ' AllowSomePages and PrintToFile change only what the dialog offers. Only the
                ' printer name and the copy count are passed on.
                With PrintDialog1
                    .AllowSomePages = True
                    .PrintToFile = True

                    If (PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        NombreImp = PrintDialog1.PrinterSettings.PrinterName
                        CantCopia = PrintDialog1.PrinterSettings.Copies
                        Respuesta = ImprimirRPT("0", NombreRep, NombreImp, CantCopia, "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'" & CodClie & "','" & CodProv & "','" & NumeroD & "','" & TipoFac & "','" & TipoCxC & "','" & TipoCom & "','" & TipoCxP & "'", "=,=,=,=,=,=,=", "Printer")
                    End If

                End With

            ElseIf Ver_Pant_Imp_PDF = 3 Then 'Este es el pdf
                With SaveFileDialog1
                    ' Sets the suggested file name; type FAC and number 45 give "FAC Nro 45.pdf".
                    .FileName = TipoDoc & " Nro " & NumeroD & ".pdf"
                    .Filter = "All files (*.PDF*)|*.PDF*"

                    If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then
                        Dim Ruta As String = SaveFileDialog1.FileName
                        Respuesta = ImprimirRPT("0", NombreRep, Ruta, "1", "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'" & CodClie & "','" & CodProv & "','" & NumeroD & "','" & TipoFac & "','" & TipoCxC & "','" & TipoCom & "','" & TipoCxP & "'", "=,=,=,=,=,=,=", "PDF")
                    End If

                End With

            End If

            ' If the user cancels a dialog, Respuesta stays empty, Split returns one empty element
            ' and no message appears. An Error result is expected to carry its text after the
            ' first |.
            Dim ARBol() As String = Split(Respuesta, "|")

            If ARBol(0) = "Error" Then
                MsgBox(ARBol(1), vbCritical)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Ticks or clears Sel on every DataList row. Moving the current cell to TipoDoc first ends any
    ''' edit on a Sel cell, so that cell's pending edit cannot override the value written here.
    ''' Because this is a CheckedChanged handler, setting Checked to False elsewhere clears the rows
    ''' only when the box was ticked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        If DataList.Rows.Count > 0 Then
            DataList.CurrentCell = DataList.Item("TipoDoc", DataList.CurrentRow.Index)
            If CheckBox1.Checked Then
                For Fila = 0 To DataList.RowCount - 1
                    DataList.Rows(Fila).Cells("Sel").Value = True
                Next
            Else
                For Fila = 0 To DataList.RowCount - 1
                    DataList.Rows(Fila).Cells("Sel").Value = False
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter runs the filter, Handled stops further processing of the key, and SelectAll lets the
    ''' next search be typed over the old one.
    ''' </summary>
    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress

        If Asc(e.KeyChar) = Keys.Enter Then 'Si presionaron enter
            e.Handled = True
            FiltrarDataListVentas()
            TextBox1.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Enter in the start date filters and moves focus to the end date. Enter there filters and
    ''' moves to the grid, giving a keyboard path through the filter fields.
    ''' </summary>
    Private Sub DateTimePicker1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateTimePicker1.KeyPress

        If Asc(e.KeyChar) = Keys.Enter Then 'Si presionaron enter
            e.Handled = True
            FiltrarDataListVentas()
            DateTimePicker2.Focus()
        End If

    End Sub

    Private Sub DateTimePicker2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateTimePicker2.KeyPress

        If Asc(e.KeyChar) = Keys.Enter Then 'Si presionaron enter
            e.Handled = True
            FiltrarDataListVentas()
            DataList.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Shows the clock as hh:mm:ss:t, with the tenths as one digit; Hora 0, Minuto 1, Segundo 5 and
    ''' Milisegundo 3 give 00:01:05:3. Refresh repaints the label at once instead of waiting for the
    ''' next paint.
    ''' </summary>
    Public Sub ActualizarTiempo()
        Label1.Text = Hora.ToString.PadLeft(2, "0") & ":"
        Label1.Text &= Minuto.ToString.PadLeft(2, "0") & ":"
        Label1.Text &= Segundo.ToString.PadLeft(2, "0") & ":"
        Label1.Text &= Milisegundo.ToString.PadLeft(1, "0")
        Label1.Refresh()
    End Sub
    ''' <summary>
    ''' Each tick advances the tenths clock and the interval counter C. It starts the first run
    ''' right after Button7 and a later run each time C reaches SegConf. C is reset to 0 whether or
    ''' not the worker was free, so a busy worker only logs Ocupado and the next attempt comes a
    ''' full interval later.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        C += 1
        'Timer de Tareas 
        Milisegundo += 1
        ' Ten ticks make one displayed second, 60 seconds a minute and 60 minutes an hour. At
        ' 0:59:59 with tenths 9, the next tick gives 1:00:00:0.
        If Milisegundo > 9 Then
            Milisegundo = 0
            Segundo += 1
            If Segundo > 59 Then
                Segundo = 0
                Minuto += 1
                If Minuto > 59 Then
                    Minuto = 0
                    Hora += 1
                End If
            End If
        End If
        ActualizarTiempo()

        ' Primer makes the first tick after Button7 start a run at once instead of waiting SegConf
        ' ticks. Button7 sets it back to False.
        If Not Primer Then
            RichTextBox1.Visible = True
            If BackgroundWorker1.IsBusy <> True Then
                ' Iniciar el proceso en Background
                BackgroundWorker1.WorkerSupportsCancellation = True 'Configuramos El BackgroundWorker para que permita cancelar su operacion
                BackgroundWorker1.RunWorkerAsync()
            End If
            Primer = True
        End If

        ' The test is for equality and C is reset inside, so a run is tried every SegConf ticks;
        ' with the default of 600 that is every 60 displayed seconds.
        If C = SegConf Then
            'Programacion En el tick del Timer
            RichTextBox1.Visible = True
            If BackgroundWorker1.IsBusy <> True Then
                ' Iniciar el proceso en Background
                BackgroundWorker1.WorkerSupportsCancellation = True 'Configuramos El BackgroundWorker para que permita cancelar su operacion
                BackgroundWorker1.RunWorkerAsync()
            Else
                Dim Cad As String = "..............................Ocupado.............................."
                LogStatusSync(Cad)
            End If
            C = 0
        End If

    End Sub
    ''' <summary>
    ''' Runs EjecutarMultiTareas on the worker thread. Exceptions inside it are caught and logged
    ''' there, so the worker itself ends normally.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        EjecutarMultiTareas()

    End Sub

    ''' <summary>
    ''' Raised on the form's thread when the worker ends, whether the run finished, failed or was
    ''' cancelled. It restores the buttons and shows the elapsed clock, then zeroes the clock for
    ''' the next interval.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Timer1 keeps running, so the next run starts after SegConf ticks until Button8 stops it.
        Prender()
        Label1.Text = "Duración: " & Hora & " Horas " & Minuto & " Minutos " & Segundo & " Seg "
        Hora = 0
        Minuto = 0
        Segundo = 0
        Milisegundo = 0

    End Sub
    ''' <summary>
    ''' Disables the task and report buttons during a run. Button1 to Button3 and Button8 stay
    ''' enabled, so the list can still be browsed and a timed loop stopped.
    ''' </summary>
    Public Sub Apagar()

        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        Button9.Enabled = False
        Button10.Enabled = False
        Button11.Enabled = False

    End Sub
    ''' <summary>
    ''' Undoes Apagar after a run. DataMail returns to height 211 from the 172 the run methods give
    ''' it while the log shows. Button4 to Button11 are enabled, including Button8, which Button6
    ''' disables, and the log box is hidden.
    ''' </summary>
    Public Sub Prender()
        DataMail.Size = New Size(DataMail.Size.Width, 211)
        Button4.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        Button7.Enabled = True
        Button8.Enabled = True
        Button9.Enabled = True
        Button10.Enabled = True
        Button11.Enabled = True
        RichTextBox1.Visible = False

    End Sub
    ''' <summary>
    ''' Appends a line to RichTextBox1 and scrolls to it. Called from another thread, it calls
    ''' itself again through Invoke, which waits until the form's thread has added the line, so
    ''' lines keep the order in which they were logged. An empty string only repaints the box.
    ''' </summary>
    Public Sub LogStatusSync(ByRef Cadena_F As String)

        ' The timed run's worker reaches the box on the form's own thread.
        If InvokeRequired Then
            Dim Cadena As String = Cadena_F
            Invoke(New MethodInvoker(Sub() LogStatusSync(Cadena)))
            Exit Sub
        End If

        RichTextBox1.Refresh()

        If Cadena_F <> "" Then
            ' A message of one space, as the send paths log, still adds a line and acts as a blank
            ' separator.
            RichTextBox1.Text = RichTextBox1.Text & Cadena_F & vbNewLine
            RichTextBox1.SelectionStart = RichTextBox1.Text.Length
            RichTextBox1.ScrollToCaret()
        End If

        RichTextBox1.Refresh()

    End Sub
    ''' <summary>
    ''' Writes the whole log box to a new text file under RutaLogTareas and then clears the box, so
    ''' the next run starts with an empty log. An empty box writes nothing. Like LogStatusSync, it
    ''' moves itself to the form's thread first.
    ''' </summary>
    Public Sub GuardarLog()

        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf GuardarLog))
            Exit Sub
        End If

        If RichTextBox1.Text <> "" Then
            Dim ruta As String = RutaLogTareas 'Ruta en donde se guardara el Archivo
            My.Computer.FileSystem.CreateDirectory(ruta) 'Crear carpeta en caso de que no exista
            ' The name is Ult_Tarea_ followed by day-month-year and hour-minute-second joined by
            ' hyphens. Two saves in the same second get the same name, and StreamWriter overwrites
            ' the earlier file.
            Dim Nom_Arch As String = "Ult_Tarea_" & Format(Now(), "dd-MM-yyyy_HH-mm-ss") & ".txt" ' nombre del Archivo txt
            ' RutaLogTareas is joined with no separator added, so it has to end with one.
            Dim RutaA As String = ruta & Nom_Arch 'Ruta y nombre del Archivo
            Dim sw As New StreamWriter(RutaA)  'Crear el Archivo o se escribe en un archivo txt
            sw.Write(RichTextBox1.Text) 'Escribir el contenido del RichTextBox en el archivo txt
            sw.Close()
            RichTextBox1.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Turns each ticked DataList row that has an e-mail into a task row and saves them all in one
    ''' InsertarTarea call. Any document already in DataMail is skipped, matched by the key
    ''' Tabla-TipoDoc-NroUnico-NumeroD, such as Ventas-FAC-7-45.
    ''' </summary>
    Public Sub CrearTarea()

        If DataList.Rows.Count > 0 Then

            Dim TabAct As New DataTable
            TabAct.Columns.Add("TipoDoc")
            TabAct.Columns.Add("NumeroD")
            TabAct.Columns.Add("ID")
            TabAct.Columns.Add("Descrip")
            TabAct.Columns.Add("NroUnico")
            TabAct.Columns.Add("TipoFac")
            TabAct.Columns.Add("TipoCxC")
            TabAct.Columns.Add("TipoCom")
            TabAct.Columns.Add("TipoCxP")
            TabAct.Columns.Add("Email")
            TabAct.Columns.Add("Tabla")
            TabAct.Columns.Add("NombreRep")

            Dim Llave, Cad As String
            Llave = ""
            Cad = ""

            For Each FilaReg As DataGridViewRow In DataList.Rows
                Dim Marc As Boolean = FilaReg.Cells("Sel").Value
                Dim Email As String = FilaReg.Cells("Email").FormattedValue
                Llave = FilaReg.Cells("Tabla").FormattedValue & "-" & FilaReg.Cells("TipoDoc").FormattedValue & "-" & FilaReg.Cells("NroUnico").FormattedValue & "-" & FilaReg.Cells("NumeroD").FormattedValue
                ' Rows without a tick or with an empty Email are skipped, so typing an address
                ' into the Email cell is how to queue a document that has none.
                If Marc = True And Email <> "" Then
                    ' After this loop Cad equals Llave only if the loop stopped on a match;
                    ' otherwise it holds the last row's key. With DataMail empty, Cad stays empty
                    ' and every ticked row is queued.
                    For Each FilaGD As DataGridViewRow In DataMail.Rows
                        Cad = FilaGD.Cells("Tabla").FormattedValue & "-" & FilaGD.Cells("TipoDoc").FormattedValue & "-" & FilaGD.Cells("NroUnico").FormattedValue & "-" & FilaGD.Cells("NumeroD").FormattedValue
                        If Llave = Cad Then
                            Exit For
                        End If
                    Next
                    If Llave <> Cad Then
                        Dim Reg As DataRow
                        Reg = TabAct.NewRow
                        Reg("TipoDoc") = CStr(FilaReg.Cells("TipoDoc").FormattedValue)
                        Reg("NumeroD") = CStr(FilaReg.Cells("NumeroD").FormattedValue)
                        Reg("ID") = CStr(FilaReg.Cells("ID").FormattedValue)
                        Reg("Descrip") = CStr(FilaReg.Cells("Descrip").FormattedValue)
                        Reg("NroUnico") = CStr(FilaReg.Cells("NroUnico").FormattedValue)
                        Reg("Email") = CStr(FilaReg.Cells("Email").FormattedValue)
                        Reg("Tabla") = CStr(FilaReg.Cells("Tabla").FormattedValue)
                        ' The list's FmtNme is stored as NombreRep, the report name the send paths
                        ' later pass to ImprimirRPT.
                        Reg("NombreRep") = CStr(FilaReg.Cells("FmtNme").FormattedValue)
                        ' Only the pair for the document's side is filled, and the other pair is
                        ' left unset in the row.
                        If CStr(FilaReg.Cells("Tabla").FormattedValue) = "Ventas" Then
                            Reg("TipoFac") = CStr(FilaReg.Cells("TipoFac").FormattedValue)
                            Reg("TipoCxC") = CStr(FilaReg.Cells("TipoCxC").FormattedValue)
                        Else
                            Reg("TipoCom") = CStr(FilaReg.Cells("TipoCom").FormattedValue)
                            Reg("TipoCxP") = CStr(FilaReg.Cells("TipoCxP").FormattedValue)
                        End If
                        TabAct.Rows.Add(Reg)
                    End If
                End If
            Next
            'Grabar Masivo Tareas
            If TabAct.Rows.Count > 0 Then
                InsertarTarea(TabAct)
            End If

        End If

        ' The task grid is reloaded even when nothing was added. Clearing CheckBox1 unticks all
        ' rows through its handler if it was ticked.
        CargarDataMail() ' Carga DataMail con Tareas
        CheckBox1.Checked = False

    End Sub

    Private Sub ServicioEmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ServicioEmailToolStripMenuItem.Click
        Form12.ShowDialog()
        Form12.Close()
    End Sub
    ''' <summary>
    ''' Builds the e-mail body: the configured EmailSaint.Cuerpo text, or a default greeting with
    ''' the company name, then a numbered list of the attachment file names, then a signature from
    ''' the user settings. Any exception returns Nothing.
    ''' </summary>
    Public Function CuerpoEmail(ByRef RutasAdjuntos As String) As String
        Try
            ' Paths are separated by ; and may end with one. For
            ' "dir\FAC_45_CT_7.pdf;dir\NE_9_CT_8.pdf;" the trailing empty entry gives an empty
            ' file name and is skipped, and the list reads 1. FAC_45_CT_7.pdf and 2.
            ' NE_9_CT_8.pdf.
            Dim ArchAdj() As String = Split(RutasAdjuntos, ";")
            Dim Cuerpo As String = EmailSaint.Cuerpo
            Dim NomArchAdj As String = ""

            If Cuerpo = "" Then
                Cuerpo = Cuerpo & "Un placer en saludarle a nombre de nuestra organización " & vbCrLf &
                   My.Settings.EmpAct & vbCrLf &
                   "Adjunto enviamos los siguientes documentos: "
            End If
            Cuerpo = Cuerpo & vbCrLf

            If RutasAdjuntos <> "" Then
                ' This local C numbers the attachments and hides the form's tick counter C inside
                ' this method.
                Dim C As Integer = 0
                For a = 0 To ArchAdj.LongCount - 1
                    Dim NomArchivo As String = System.IO.Path.GetFileName(ArchAdj(a))
                    If NomArchivo <> "" Then
                        C = C + 1
                        NomArchAdj = NomArchAdj & vbCrLf & C & ". " & NomArchivo
                    End If
                Next
            End If

            Cuerpo = Cuerpo & NomArchAdj & vbCrLf &
                vbCrLf & "Att. " &
                vbCrLf & My.Settings.DesUsua &
                vbCrLf & "Tlf. " & My.Settings.TlfUsua &
                vbCrLf & "Departamento. " &
                vbCrLf & My.Settings.DesNivl

            Return Cuerpo

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Sets one status and comment on several DataMail tasks, both in the task store
    ''' (CambiarComentTarea, then CambiarStatusTarea) and in the grid's Estatus and Stat cells.
    ''' CadeIndex holds grid row indices separated by ;, so "0;3;" updates rows 0 and 3, and empty
    ''' entries are skipped. The grid change goes through Invoke because EjecutarMultiTareas calls
    ''' this from the worker thread.
    ''' </summary>
    Public Sub CambiarStatDataMail(ByRef CadeIndex As String, ByVal ID_Stat As Integer, ByVal IMG As Image, ByVal Coment As String)

        Dim ArIndex() As String = Split(CadeIndex, ";")

        For z = 0 To ArIndex.LongCount - 1
            Dim FilaDG As String = ArIndex(z) 'Este string contiene los indices de los reportes a modificar
            If FilaDG <> "" Then
                ' CodTarea is read on the calling thread, so the indices must still point at the
                ' rows they were collected from.
                Dim CodTA As String = DataMail.Rows(CInt(FilaDG)).Cells("CodTarea").FormattedValue 'Codigo de tarea CodTarea  del DataMail
                CambiarComentTarea(CodTA, Coment) ' Comentario
                CambiarStatusTarea(CodTA, ID_Stat) 'Se cambia el status de la tarea
                Invoke(New MethodInvoker(Sub()
                                             DataMail.Rows(CInt(FilaDG)).Cells("Estatus").Value = ID_Stat 'Se cambia el status de la tarea
                                             DataMail.Rows(CInt(FilaDG)).Cells("Stat").Value = IMG
                                             DataMail.Refresh()
                                         End Sub))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sends every task not yet sent, grouped by recipient folder. For each group it renders each
    ''' document to a PDF, then mails all of that group's PDFs in one message. It runs on the worker
    ''' thread, reads DataMail directly and makes each grid or button change through Invoke or
    ''' LogStatusSync. It stops early on a mail configuration error, a cancel request or an
    ''' exception, and saves the log in each of those cases.
    ''' </summary>
    Public Sub EjecutarMultiTareas()

        ' Counts e-mail messages attempted, one per group with at least one PDF, not task rows.
        Dim CEnv As Integer = 0 'Contador de tareas enviadas
        Dim Msj As String

        Try

            Msj = "* * * * * * * * * * NUEVA TAREA * * * * * * * * * *" & vbCrLf
            LogStatusSync(Msj)

            ' With no tasks only the header line is logged and the log is not saved, so the line
            ' stays in the box until a later save.
            If DataMail.Rows.Count > 0 Then

                'Verificar status de configuracion Email Saint
                Dim VerEmail As String = MostrarConfEmailSaint() 'Si retorna algo hubo un error en la configuración del email saint
                ' A non-empty result is an error text. The run stops before any status changes,
                ' and RunWorkerCompleted still restores the buttons.
                If VerEmail <> "" Then
                    LogStatusSync(VerEmail)
                    GuardarLog()
                    Exit Sub
                End If

                Invoke(New MethodInvoker(Sub()
                                             DataMail.Size = New Size(DataMail.Size.Width, 172)
                                             Apagar()
                                             RichTextBox1.Visible = True
                                         End Sub))

                '-------------------Crear Pdf Individual---------------------------------
                Dim CodCliC As String = ""
                Dim CodProvC As String = ""
                Dim RutaRepPdf As String = ""
                ' ListDoc joins the processed folder paths with |, for example RutaConf &
                ' "Clie_C01_<Email>\|". The Like tests below check whether the current folder is
                ' already in it.
                Dim ListDoc As String = "" 'Carpetas ya procesadas

                For Each FilaReg As DataGridViewRow In DataMail.Rows

                    Dim StatusTar As String = FilaReg.Cells("Estatus").FormattedValue
                    ' Rows with Estatus 1 are skipped. A row whose folder is already in ListDoc
                    ' causes no new work, because its inner pass exits at once.
                    If StatusTar <> "1" Then 'No enviado

                        Dim CodTarea As String = FilaReg.Cells("CodTarea").FormattedValue
                        Dim TipoDoc As String = FilaReg.Cells("TipoDoc").FormattedValue
                        Dim Tabla As String = FilaReg.Cells("Tabla").FormattedValue
                        ' Compras rows go to a Prov_ folder and every other Tabla value to a Clie_
                        ' folder.
                        Dim TipoCadena As String = If(Tabla = "Compras", "Prov_", "Clie_")

                        'TABLA
                        Dim ID As String = FilaReg.Cells("ID").FormattedValue
                        Dim Descrip As String = FilaReg.Cells("Descrip").FormattedValue
                        Dim Email As String = FilaReg.Cells("Email").FormattedValue
                        Dim ListPdf As String = "" 'Reportes creados para enviar
                        Dim PosImag As String = "" 'Indices de las filas del DataMail
                        CodCliC = ""
                        CodProvC = ""

                        ' There is one folder per side, ID and e-mail, such as RutaConf &
                        ' "Clie_C01_<Email>\". CreateDirectory does nothing when the folder
                        ' already exists.
                        RutaRepPdf = RutaConf & TipoCadena & ID & "_" & Email & "\"
                        My.Computer.FileSystem.CreateDirectory(RutaRepPdf)

                        If Tabla = "Ventas" Then
                            CodCliC = ID
                        Else
                            CodProvC = ID
                        End If

                        ' The start messages are logged only the first time a folder comes up.
                        If Not ListDoc Like "*" & RutaRepPdf & "*" Then
                            Msj = "* * * * CARGANDO TAREA PARA: " & Descrip & " " & Email & " * * * *"
                            LogStatusSync(Msj)
                            Msj = "Estatus modificado a Pendiente . . ."
                            LogStatusSync(Msj)
                        End If
                        Invoke(New MethodInvoker(Sub() PosicionarFilaDG_2("TipoDoc", "CodTarea", TipoDoc, CodTarea, DataMail)))

                        ' The inner pass collects the group: every DataMail row with the same ID
                        ' that is not yet sent, whatever its Email or Tabla, is rendered into this
                        ' folder.
                        For Each FilaReg2 As DataGridViewRow In DataMail.Rows
                            ' Cancellation is checked before each row. Leaving here also skips the
                            ' send for the current group, so its tasks already set to 2 stay at 2.
                            If BackgroundWorker1.CancellationPending Then
                                Msj = "* * * * * * * * * * TAREA FINALIZADA POR USUARIO * * * * * * * * * *"
                                LogStatusSync(Msj)
                                GuardarLog()
                                Exit Sub
                            Else

                                Dim StatusTar2 As String = FilaReg2.Cells("Estatus").FormattedValue
                                Dim ID2 As String = FilaReg2.Cells("ID").FormattedValue

                                'Validar cambio de pagina (Este proceso es mejorable)
                                If ListDoc Like "*" & RutaRepPdf & "*" Then
                                    Exit For
                                Else
                                    If ID = ID2 And StatusTar2 <> "1" Then

                                        Dim CodTarea2 As String = FilaReg2.Cells("CodTarea").FormattedValue
                                        Dim TipoDoc2 As String = FilaReg2.Cells("TipoDoc").FormattedValue
                                        Dim NumeroD As String = FilaReg2.Cells("NumeroD").FormattedValue
                                        Dim NombreRep As String = FilaReg2.Cells("NombreRep").FormattedValue
                                        Dim TipoFac As String = FilaReg2.Cells("TipoFac").FormattedValue
                                        Dim TipoCxC As String = FilaReg2.Cells("TipoCxC").FormattedValue
                                        Dim TipoCom As String = FilaReg2.Cells("TipoCom").FormattedValue
                                        Dim TipoCxP As String = FilaReg2.Cells("TipoCxP").FormattedValue
                                        Dim RutaPdf As String = RutaRepPdf

                                        CambiarStatusTarea(CodTarea2, 2) 'Se cambia el status de la tarea a pendiente
                                        Invoke(New MethodInvoker(Sub()
                                                                     DataMail.Rows(FilaReg2.Index).Cells("Estatus").Value = 2 'Se cambia el status de la tarea a pendiente
                                                                     DataMail.Rows(FilaReg2.Index).Cells("Stat").Value = Imag2 'Se cambia el status de la tarea a pendiente
                                                                     DataMail.Refresh()
                                                                 End Sub))
                                        Msj = ". . . Creando Reporte PDF " & NombreRep & " . . ."
                                        LogStatusSync(Msj)
                                        ' The file name is the type without slashes, the number
                                        ' and the task code; TipoDoc N/E, NumeroD 45 and CodTarea
                                        ' 12 give NE_45_CT_12.pdf, so each task has its own file.
                                        RutaPdf = RutaPdf & Replace(TipoDoc2, "/", "") & "_" & NumeroD & "_CT_" & CodTarea2 & ".pdf"
                                        Dim GenerarReporte As String = ImprimirRPT("0", NombreRep, RutaPdf, "1", "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'" & CodCliC & "','" & CodProvC & "','" & NumeroD & "','" & TipoFac & "','" & TipoCxC & "','" & TipoCom & "','" & TipoCxP & "'", "=,=,=,=,=,=,=", "PDF")
                                        'Validar que se genero el fichero PDF del reporte e informar al usuario
                                        Dim ArrBol() As String = Split(GenerarReporte, "|")
                                        ' A failed report marks only that task as 4, with the
                                        ' error text as its comment. The rest of the group is
                                        ' still sent.
                                        If ArrBol(0) = "Error" Then
                                            LogStatusSync(ArrBol(1))
                                            Msj = CambiarStatusTarea(CodTarea2, 4) 'Se cambia el status de la tarea a 4 error
                                            LogStatusSync(Msj)
                                            Invoke(New MethodInvoker(Sub()
                                                                         DataMail.Rows(FilaReg2.Index).Cells("Estatus").Value = 4 'Se cambia el status de la tarea a ERROR
                                                                         DataMail.Rows(FilaReg2.Index).Cells("Stat").Value = Imag4 'Se cambia el status de la tarea a ERROR
                                                                         DataMail.Refresh()
                                                                     End Sub))
                                            CambiarComentTarea(CodTarea2, Trim(ArrBol(1)))
                                        Else
                                            ' PosImag and ListPdf grow in step, one grid index and
                                            ' one path per good PDF, each ending with ;, so
                                            ' CambiarStatDataMail and the mail call see the same
                                            ' set.
                                            PosImag = PosImag & FilaReg2.Index & ";"
                                            ListPdf = ListPdf & RutaPdf & ";"
                                        End If

                                    End If

                                End If

                            End If

                        Next FilaReg2

                        ' The folder is recorded after the inner pass even when it produced no
                        ' PDFs, so the group is not tried again in this run.
                        ListDoc = ListDoc & RutaRepPdf & "|"

                        'Si hay reportes creados para enviar los enviamos
                        If ListPdf <> "" Then
                            ' The whole group moves to 3 and then to 1 or 4 together, because one
                            ' message carries all its PDFs.
                            CEnv = CEnv + 1
                            Call CambiarStatDataMail(PosImag, 3, Imag3, "Pendiente para enviar Email")
                            Msj = "Estatus modificado a Enviando email . . ."
                            LogStatusSync(Msj)
                            Msj = ". . . Probando conexión a internet . . ."
                            LogStatusSync(Msj)
                            If Not ConexionInternet() Then 'Si No hay conexión a internet
                                Msj = ". . . Sin conexión a internet para enviar email . . ."
                                LogStatusSync(Msj)
                                Call CambiarStatDataMail(PosImag, 4, Imag4, "Sin conexión a internet para enviar email")
                            Else 'Si hay conexión a internet
                                Msj = "Conexión exitosa a internet para enviar email . . ."
                                LogStatusSync(Msj)
                                Cuerpo = CuerpoEmail(ListPdf) 'Cuerpo de email
                                ' Sends one message per group, with subject Doc plus the company
                                ' name, the body listing the files, and the paths without the
                                ' trailing ;. An empty return means success; any other text is the
                                ' error, which is logged and stored as each task's comment.
                                Dim EnEm As String = Enviar_Correo(Email, "", "", "Doc " & My.Settings.EmpAct, Cuerpo, ListPdf.TrimEnd(";"c)) 'Cad_Reportes_Pdf --> Separados por (;)
                                If EnEm = "" Then
                                    Msj = ". . . Envio de Correo Exitoso a: " & Email
                                    LogStatusSync(Msj)
                                    Call CambiarStatDataMail(PosImag, 1, Imag1, "Envio de Correo Exitoso")
                                    ' The group's PDFs are deleted only after a successful send
                                    ' and only when ElimConf is 1. After a failure they stay in
                                    ' the folder.
                                    If ElimConf = "1" Then
                                        Msj = "Eliminando reportes de carpeta: " & RutaRepPdf & " . . ." & vbCrLf
                                        LogStatusSync(Msj)
                                        Dim ArchE As String() = Split(ListPdf, ";")
                                        For I = 0 To ArchE.LongCount - 1
                                            Dim ReportPDF As String = ArchE(I)
                                            If ReportPDF <> "" Then
                                                File.Delete(ReportPDF)
                                            End If
                                        Next
                                    Else
                                        Msj = " "
                                        LogStatusSync(Msj)
                                    End If
                                Else
                                    Msj = EnEm & vbCrLf
                                    LogStatusSync(Msj)
                                    Call CambiarStatDataMail(PosImag, 4, Imag4, EnEm)
                                End If

                            End If

                        End If

                    End If

                Next FilaReg

                ' The log is saved only when at least one message was attempted; otherwise its
                ' lines stay in the box for the next save.
                If CEnv > 0 Then
                    Msj = "* * * * * * * * * * TAREA FINALIZADA * * * * * * * * * *" & vbCrLf &
                        "Duración: " & Hora & " Horas " & Minuto & " Minutos " & Segundo & " Seg "
                    LogStatusSync(Msj)
                    GuardarLog()
                End If

            End If

        Catch ex As Exception
            ' Any exception ends the whole run and leaves each task in the status it had reached.
            ' The log up to that point is saved.
            Msj = "Error general ejecutando tarea" & vbCrLf & ex.Message
            LogStatusSync(Msj)
            GuardarLog()
        End Try

    End Sub
    ''' <summary>
    ''' Sends each selected DataMail task that is not yet sent on its own: one PDF and one message
    ''' per task, with the report name as subject. It runs on the UI thread from Button6, so it
    ''' writes to the grid directly, and the window does not respond to input until it ends; the
    ''' Refresh calls keep the grid and log repainted. Prender runs at the end on every path,
    ''' including after an exception.
    ''' </summary>
    Public Sub EjecutarTareaUnica()

        ' Counts the selected tasks that were not yet sent, whether or not their send succeeds.
        Dim CEnv As Integer = 0 'Contador de tareas enviadas
        Dim Msj As String

        Try

            Msj = "* * * * * * * * * * NUEVA TAREA UNICA * * * * * * * * * *" & vbCrLf
            LogStatusSync(Msj)
            If DataMail.Rows.Count > 0 Then
                'Verificar status de configuracion Email Saint
                Dim VerEmail As String = MostrarConfEmailSaint() 'Si retorna algo hubo un error en la configuración del email saint
                ' On a mail configuration error the error is logged and saved, and no task is
                ' touched.
                If VerEmail <> "" Then
                    LogStatusSync(VerEmail)
                    GuardarLog()
                Else
                    DataMail.Size = New Size(DataMail.Size.Width, 172)
                    Apagar()
                    RichTextBox1.Visible = True
                    '-------------------Crear Pdf Individual---------------------------------
                    Dim CodCliC As String = ""
                    Dim CodProvC As String = ""
                    Dim RutaRepPdf As String = ""

                    ' Only the selected rows are handled, in SelectedRows order.
                    For A = 0 To DataMail.SelectedRows.Count - 1

                        Dim FilaReg As DataGridViewRow = DataMail.SelectedRows.Item(A)

                        'Buscar registro marcado para enviar
                        Dim StatusTar As String = FilaReg.Cells("Estatus").FormattedValue
                        ' Each task goes to 2 (pending), then to 3 once its PDF exists, then to 1
                        ' on success or 4 on any failure. The store and the grid are updated
                        ' together, and the result text of CambiarStatusTarea is logged.
                        If StatusTar <> "1" Then 'No enviado

                            CEnv = CEnv + 1
                            Dim Tabla As String = FilaReg.Cells("Tabla").FormattedValue
                            Dim CodTarea As String = FilaReg.Cells("CodTarea").FormattedValue
                            Dim TipoDoc As String = FilaReg.Cells("TipoDoc").FormattedValue
                            Dim ID As String = FilaReg.Cells("ID").FormattedValue
                            Dim Descrip As String = FilaReg.Cells("Descrip").FormattedValue
                            Dim NumeroD As String = FilaReg.Cells("NumeroD").FormattedValue
                            Dim NroUnico As String = FilaReg.Cells("NroUnico").FormattedValue
                            Dim NombreRep As String = FilaReg.Cells("NombreRep").FormattedValue
                            Dim Email As String = FilaReg.Cells("Email").FormattedValue
                            Dim TipoFac As String = FilaReg.Cells("TipoFac").FormattedValue
                            Dim TipoCxC As String = FilaReg.Cells("TipoCxC").FormattedValue
                            Dim TipoCom As String = FilaReg.Cells("TipoCom").FormattedValue
                            Dim TipoCxP As String = FilaReg.Cells("TipoCxP").FormattedValue
                            CodCliC = ""
                            CodProvC = ""

                            If Tabla = "Ventas" Then
                                CodCliC = ID
                            Else
                                CodProvC = ID
                            End If

                            Dim TipoCadena As String = If(Tabla = "Compras", "Prov_", "Clie_")
                            ' Uses the same per-recipient folder as the timed run. RutaRepPdf is
                            ' then extended to the full file path and used for creating, checking,
                            ' sending and deleting the file.
                            RutaRepPdf = RutaConf & TipoCadena & ID & "_" & Email & "\"
                            My.Computer.FileSystem.CreateDirectory(RutaRepPdf)
                            Msj = "* * * * CARGANDO TAREA PARA: " & Descrip & " " & Email & " * * * *"
                            LogStatusSync(Msj)

                            Msj = CambiarStatusTarea(CodTarea, 2) 'Se cambia el status de la tarea a pendiente
                            LogStatusSync(Msj)
                            DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 2 'Se cambia el status de la tarea a pendiente
                            DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag2 'Se cambia el status de la tarea a pendiente
                            DataMail.Refresh()

                            'Generar reporte y ruta de salida del mismo
                            Msj = ". . . Creando Reporte PDF " & NombreRep & " . . ."
                            LogStatusSync(Msj)
                            ' Type FAC, number 45 and task 7 give FAC_45_CT_7.pdf inside the
                            ' folder.
                            RutaRepPdf = RutaRepPdf & Replace(TipoDoc, "/", "") & "_" & NumeroD & "_CT_" & CodTarea & ".pdf"
                            Dim GenerarReporte As String = ImprimirRPT("0", NombreRep, RutaRepPdf, "1", "CodClie,CodProv,NumeroD,TipoFac,TipoCxC,TipoCom,TipoCxP", "'" & CodCliC & "','" & CodProvC & "','" & NumeroD & "','" & TipoFac & "','" & TipoCxC & "','" & TipoCom & "','" & TipoCxP & "'", "=,=,=,=,=,=,=", "PDF")
                            'Validar que se genero el fichero PDF del reporte e informar al usuario
                            Dim ArrBol() As String = Split(GenerarReporte, "|")
                            If ArrBol(0) = "Error" Then
                                LogStatusSync(ArrBol(1))
                                Msj = CambiarStatusTarea(CodTarea, 4) 'Se cambia el status de la tarea a 4 error
                                LogStatusSync(Msj)
                                DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 4 'Se cambia el status de la tarea a ERROR
                                DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag4 'Se cambia el status de la tarea a ERROR
                                DataMail.Refresh()
                                CambiarComentTarea(CodTarea, Trim(ArrBol(1)))
                            Else
                                ' On success, the first part of the report result is logged.
                                LogStatusSync(ArrBol(0))
                                'Generamos PDF EN RUTAConf
                                Msj = CambiarStatusTarea(CodTarea, 3) 'Se cambia el status de la tarea a 3 (Pdf listo para enviar)
                                LogStatusSync(Msj)
                                DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 3 'Se cambia el status de la tarea a pendiente para enviar
                                DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag3 'Se cambia el status de la tarea a pendiente para enviar
                                DataMail.Refresh()
                                'Enviar email
                                If IO.File.Exists(RutaRepPdf) = True Then 'Si el reporte existe (Apenas se creo)

                                    Msj = ". . . Probando conexión a internet . . ."
                                    LogStatusSync(Msj)
                                    If Not ConexionInternet() Then 'Si No hay conexión a internet
                                        Msj = ". . . Sin conexión a internet para enviar email . . ."
                                        LogStatusSync(Msj)
                                        Msj = CambiarStatusTarea(CodTarea, 4) 'Se cambia el status de la tarea a 4 error
                                        LogStatusSync(Msj)
                                        DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 4 'Se cambia el status de la tarea a error
                                        DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag4 'Se cambia el status de la tarea a error
                                        DataMail.Refresh()
                                        CambiarComentTarea(CodTarea, "Sin conexión a internet para enviar email")

                                    Else 'Si hay conexión a internet

                                        Msj = "Conexión exitosa a internet para enviar email . . ."
                                        LogStatusSync(Msj)
                                        ' The body lists this single file.
                                        Cuerpo = CuerpoEmail(RutaRepPdf) 'Cuerpo de email
                                        Dim EnEm As String = Enviar_Correo(Email, "", "", NombreRep, Cuerpo, RutaRepPdf) 'Cad_Reportes_Pdf --> Separados por (;)
                                        If EnEm = "" Then
                                            Msj = "Envio de Correo Exitoso a: " & Email
                                            LogStatusSync(Msj)
                                            CambiarComentTarea(CodTarea, "Envio de Correo Exitoso")
                                            Msj = CambiarStatusTarea(CodTarea, 1) 'Se cambia el status de la tarea a enviado
                                            LogStatusSync(Msj)
                                            DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 1 'Se cambia el status de la tarea a enviado
                                            DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag1 'Se cambia el status de la tarea a enviado
                                            DataMail.Refresh()

                                            ' The file is deleted only after a successful send and
                                            ' only when ElimConf is 1; otherwise it stays.
                                            If ElimConf = "1" Then
                                                Msj = "Eliminando reporte de carpeta . . ." & vbCrLf
                                                LogStatusSync(Msj)
                                                If System.IO.File.Exists(RutaRepPdf) Then
                                                    System.IO.File.Delete(RutaRepPdf)
                                                End If
                                            Else
                                                Msj = " "
                                                LogStatusSync(Msj)
                                            End If
                                        Else
                                            LogStatusSync(EnEm)
                                            Msj = CambiarStatusTarea(CodTarea, 4) 'Se cambia el status de la tarea a error
                                            LogStatusSync(Msj)
                                            DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 4 'Se cambia el status de la tarea a error
                                            DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag4 'Se cambia el status de la tarea a error
                                            DataMail.Refresh()
                                            CambiarComentTarea(CodTarea, EnEm)
                                        End If

                                    End If

                                Else
                                    Msj = "Reporte no existe en la ruta establecida..."
                                    LogStatusSync(Msj)
                                    Msj = CambiarStatusTarea(CodTarea, 4) 'Se cambia el status de la tarea a 4 error
                                    LogStatusSync(Msj)
                                    DataMail.SelectedRows.Item(A).Cells("Estatus").Value = 4 'Se cambia el status de la tarea a error
                                    DataMail.SelectedRows.Item(A).Cells("Stat").Value = Imag4 'Se cambia el status de la tarea a error
                                    DataMail.Refresh()
                                    CambiarComentTarea(CodTarea, "Reporte no existe en la ruta establecida...")
                                End If
                            End If

                        End If

                    Next

                    ' The log is saved only when a task was processed; otherwise its lines stay in
                    ' the box.
                    If CEnv > 0 Then
                        Msj = "* * * * * * * * * * TAREA FINALIZADA * * * * * * * * * *"
                        LogStatusSync(Msj)
                        GuardarLog()
                    End If
                End If
            End If

            Prender()

        Catch ex As Exception
            Msj = "Error general ejecutando tarea" & vbCrLf & ex.Message
            LogStatusSync(Msj)
            GuardarLog()
            ' Prender also runs here, so the buttons come back after a failure.
            Prender()
        End Try


    End Sub

    ''' <summary>
    ''' Starts a drag by saving where inside MenuStrip1 the mouse button went down.
    ''' </summary>
    Private Sub MenuStrip1_MouseDown(sender As Object, e As MouseEventArgs) Handles MenuStrip1.MouseDown
        ex = e.X
        ey = e.Y
        Arrastre = True
    End Sub

    Private Sub MenuStrip1_MouseUp(sender As Object, e As MouseEventArgs) Handles MenuStrip1.MouseUp
        Arrastre = False
    End Sub

    Private Sub MenuStrip1_MouseMove(sender As Object, e As MouseEventArgs) Handles MenuStrip1.MouseMove

        If Arrastre = True Then
            ' The new location is the cursor position minus the saved offset, passed through
            ' PointToScreen. With the form at (460, 290), an offset of (40, 10) and the cursor at
            ' (520, 310), the point is (20, 10). PointToScreen turns that into (480, 300) when the
            ' client area starts at the form's corner, which keeps the grabbed spot under the
            ' cursor.
            Me.Location = Me.PointToScreen(New Point(Windows.Forms.Control.MousePosition.X - Me.Location.X - ex, Windows.Forms.Control.MousePosition.Y - Me.Location.Y - ey))
        End If

    End Sub

End Class

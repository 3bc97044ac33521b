Imports System.Reflection

''' <summary>
''' The main window and the forms it opens. The licence gate stays closed here (no licence
''' record), so each test switches Form5's buttons on itself (Activar). The sends end at the code's
''' own internet check; their mail part is run behind it with the same arguments.
''' </summary>
Module MainWindowTests
    ReadOnly Hoy As Date = Today

    ''' <summary>
    ''' Opens Form5 behind its gate over three sales documents (two of C001, one of C002, who has
    ''' no e-mail), one purchase of P001, no tasks and the default general settings.
    ''' </summary>
    Sub Abrir()
        Erp.Preparar()
        Erp.Ejecutar("USE ELDATIA DELETE FROM DocCNX")
        For Each T In {"SACLIE", "SAPROV", "SAACXC", "SAACXP", "SAFACT", "SACOMP", "SSFMTS", "DOCTAREAS"}
            Erp.Ejecutar("DELETE FROM " & T)
        Next
        Erp.Ejecutar("UPDATE DOCCONFIG SET RutaReport='', EliminaReport=1, SegBucle=60")
        Erp.Ejecutar("INSERT INTO SACLIE (CodClie,Descrip,Email) VALUES ('C001','Cliente Uno','c001@localhost'),('C002','Cliente Dos','')")
        Erp.Ejecutar("INSERT INTO SAPROV (CodProv,Descrip,Email) VALUES ('P001','Proveedor Uno','p001@localhost')")
        Erp.Ejecutar("INSERT INTO SAACXC (CodClie,NumeroD,Document,TipoCxc,FechaE,Monto,NroUnico,FromTran,EsUnPago,EsReten) VALUES " &
                     "('C001','00001','FACTURA','10',@p0,1234.5,1,0,0,0),('C001','00002','PAGO','41',@p1,100,2,0,1,0),('C002','00003','FACTURA','10',@p2,50,3,0,0,0)",
                     Hoy.AddDays(-14), Hoy.AddDays(-5), Hoy.AddDays(-30))
        Erp.Ejecutar("INSERT INTO SAACXP (CodProv,NumeroD,Document,TipoCxP,FechaE,Monto,NroUnico,FromTran,EsUnPago,EsReten) VALUES ('P001','C-0001','COMPRA','10',@p0,999,4,0,0,0)", Hoy.AddDays(-7))
        Erp.Ejecutar("INSERT INTO SSFMTS (FmtTit,FmtNme) VALUES ('Factura','FACTURA CARTA'),('Recibo de ingreso','RECIBO'),('Compra','COMPRA CARTA')")
        Form5.Show()
        Form5.Activar()
        Form5.DateTimePicker1.Value = Hoy.AddDays(-60)
        Form5.DateTimePicker2.Value = Hoy
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user's key, click or choice does, through its On... method.
    ''' </summary>
    Sub Evento(Control As Object, Metodo As String, Args As EventArgs)
        Control.GetType().GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {Args.GetType()}, Nothing).Invoke(Control, {Args})
    End Sub

    Sub Enter(Control As Control)
        Evento(Control, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    Function Campo(Nombre As String) As Object
        Return GetType(EldaTia.Form5).GetField(Nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form5)
    End Function

    Function Lista() As String
        Return String.Join(",", Form5.DataList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("NumeroD").Value)))
    End Function

    Sub Marcar(ParamArray Numeros() As String)
        For Each Fila As DataGridViewRow In Form5.DataList.Rows
            Fila.Cells("Sel").Value = Numeros.Contains(CStr(Fila.Cells("NumeroD").Value))
        Next
    End Sub

    ''' <summary>
    ''' Lists the sales documents, marks these and queues them with Button4.
    ''' </summary>
    Sub Encolar(ParamArray Numeros() As String)
        Form5.Button1.PerformClick()
        Marcar(Numeros)
        Form5.Button4.PerformClick()
    End Sub

    Function Tareas(Optional Columna As String = "NumeroD") As String
        Return String.Join(",", Erp.Tabla("SELECT " & Columna & " FROM DOCTAREAS ORDER BY NumeroD").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Function

    ''' <summary>
    ''' The log files GuardarLog wrote in RutaLogTareas, a literal name in the working folder under Mono.
    ''' </summary>
    Function Logs() As String()
        Return IO.Directory.GetFiles(".").Where(Function(f) IO.Path.GetFileName(f).StartsWith(EldaTia.RutaLogTareas & "Ult_Tarea_")).OrderBy(Function(f) f).ToArray()
    End Function

    Sub Esperar(Condicion As Func(Of Boolean), Segundos As Integer, Mensaje As String)
        Dim Hasta = Now.AddSeconds(Segundos)
        Do Until Condicion() Or Now > Hasta
            ' The window paints while the test waits, as it does in front of a user.
            Form5.Refresh()
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Check(Condicion(), Mensaje)
    End Sub

    Sub TestSalesDocumentsListedAndNarrowed()
        Abrir()
        Form5.Button1.PerformClick()
        Same("Ventas", Form5.Label5.Text, "list shown")
        Same("Todos", Form5.ComboBox1.Text, "type list loaded")
        Same("00002,00001,00003", Lista(), "all sales documents, newest first")
        Dim Fila = Form5.DataList.Rows(1)
        Same("FACTURA CARTA", Fila.Cells("FmtNme").Value, "report name of an invoice")
        ' Mono's grid keeps the culture of its creation for its separators; the digits show the format.
        Same("123450", CStr(Fila.Cells("MtoTotal").FormattedValue).Replace(",", "").Replace(".", ""), "amount with two decimals")
        Same(Format(Hoy.AddDays(-14), "dd/MM/yyyy"), Fila.Cells("FechaE").FormattedValue, "date format")
        Check(Form5.DataList.Columns("Sel").Visible And Not Form5.DataList.Columns("NroUnico").Visible, "columns shown")

        Form5.ComboBox1.SelectedValue = "FAC"
        Evento(Form5.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
        Same("00001,00003", Lista(), "type list narrows")
        ' The box types upper case; the client's name is mixed case ("Cliente Dos").
        Form5.TextBox1.Text = "*DOS"
        Enter(Form5.TextBox1)
        Same("00003", Lista(), "text filter on Enter, * as wildcard, without regard to case")
        Form5.TextBox1.Text = ""
        Form5.ComboBox1.SelectedValue = ""
        Form5.DateTimePicker1.Value = Hoy.AddDays(-20)
        Enter(Form5.DateTimePicker1)
        Same("00002,00001", Lista(), "date range narrows")

        ' An invoice of the sales module, partly paid at issue and with both withholdings: each of its rows has its own amount.
        Erp.Ejecutar("INSERT INTO SAFACT (CodClie,NumeroD,TipoFac,FechaE,MtoTotal,NroUnico,FromTran,CancelE,CancelC,CancelT,CancelA,CancelG,CancelI,RetenIVA) " &
                     "VALUES ('C001','F0001','A',@p0,100,5,1,30,10,0,0,0,3,12)", Hoy.AddDays(-1))
        Form5.TextBox1.Text = "F0001"
        Enter(Form5.TextBox1)
        Same("FAC 100,PAG 40,RetIVA 12,RetISLR 3", String.Join(",", Form5.DataList.Rows.Cast(Of DataGridViewRow)().OrderByDescending(Function(r) CDec(r.Cells("MtoTotal").Value)).
             Select(Function(r) r.Cells("TipoDoc").Value & " " & CInt(r.Cells("MtoTotal").Value))), "invoice, payment and withholding amounts")
    End Sub

    Sub TestListRefreshesKeepConnectionsOpenSteady()
        Abrir()
        Form5.Button1.PerformClick()
        Dim Antes = Erp.Abiertas()
        For i = 1 To 20
            Form5.Button1.PerformClick()
        Next
        Same(Antes, Erp.Abiertas(), "connections open after twenty list refreshes")
    End Sub

    Sub TestPurchaseDocumentsListedAndNarrowed()
        Abrir()
        Form5.Button2.PerformClick()
        Same("Compras", Form5.Label5.Text, "list shown")
        Same(1, CType(Form5.ComboBox1.DataSource, DataTable).Select("TipoDoc='O/C'").Length, "purchase types in the list")
        Same("C-0001", Lista(), "purchase documents")
        Same("COMPRA CARTA", Form5.DataList.Rows(0).Cells("FmtNme").Value, "report name of a purchase")
        Form5.TextBox1.Text = "X"
        Evento(Form5.PictureBox1, "OnClick", EventArgs.Empty)
        Same("", Lista(), "search icon applies the text filter")
        Form5.TextBox1.Text = "Prov"
        Evento(Form5.PictureBox1, "OnClick", EventArgs.Empty)
        Same("C-0001", Lista(), "prefix of the supplier's name")
    End Sub

    Sub TestQueueMarkedDocumentsOnce()
        Abrir()
        Form5.Button1.PerformClick()
        Form5.CheckBox1.Checked = True
        Check(Form5.DataList.Rows.Cast(Of DataGridViewRow)().All(Function(r) CBool(r.Cells("Sel").Value)), "CheckBox1 marks all")
        Form5.CheckBox1.Checked = False
        Check(Not Form5.DataList.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CBool(r.Cells("Sel").Value)), "CheckBox1 clears all")

        Encolar("00001", "00003")
        Same("00001", Tareas(), "only the marked document with an e-mail is queued")
        Encolar("00001", "00002")
        Same("00001,00002", Tareas(), "a queued document is not queued twice")
        Same(2, Form5.DataMail.Rows.Count, "tasks shown")
        Same(Campo("Imag0"), Form5.DataMail.Rows(0).Cells("Stat").Value, "status image of a new task")
    End Sub

    Sub Responder(Boton As String)
        Dialogs.Actions("Form7") = Sub(f) CType(f.Controls.Find(Boton, True)(0), Button).PerformClick()
    End Sub

    Sub TestDeleteSelectedAllOrNoTasks()
        Abrir()
        Encolar("00001", "00002")
        Responder("Button3")
        Form5.Button5.PerformClick()
        Same("00001,00002", Tareas(), "no answer deletes none")
        Form5.DataMail.ClearSelection()
        Form5.DataMail.Rows(0).Selected = True
        Dim Otra = CStr(Form5.DataMail.Rows(1).Cells("NumeroD").Value)
        Responder("Button1")
        Form5.Button5.PerformClick()
        Same(Otra, Tareas(), "the selected task is deleted")
        Responder("Button2")
        Form5.Button5.PerformClick()
        Same("", Tareas(), "all deleted")
        Same(0, Form5.DataMail.Rows.Count, "grid reloaded")
    End Sub

    Sub TestSendNowMakesPdfEndsWithoutInternetAndMailPartReachesListener()
        Abrir()
        Encolar("00001")
        Dim Antes = Logs().Length
        Dim CodTarea = CStr(Form5.DataMail.Rows(0).Cells("CodTarea").Value)
        Form5.DataMail.Rows(0).Selected = True
        Form5.Button6.PerformClick()
        Dim Pdf = CStr(Campo("RutaConf")) & "Clie_C001_c001@localhost\FAC_00001_CT_" & CodTarea & ".pdf"
        Dim Texto = IO.File.ReadAllText(Pdf)
        Check(Texto.Contains("(FACTURA CARTA)") And Texto.Contains("(CodClie = 'C001')") And Texto.Contains("(NumeroD = '00001')"), "PDF of the task: " & Texto)
        Same("4|Sin conexión a internet para enviar email", Tareas("CONCAT(Estatus,'|',Coment)"), "status and comment stored")
        Same(4, CInt(Form5.DataMail.Rows(0).Cells("Estatus").Value), "status in the grid")
        Same(Campo("Imag4"), Form5.DataMail.Rows(0).Cells("Stat").Value, "status image")
        Same(Antes + 1, Logs().Length, "log file written")
        Dim Log = IO.File.ReadAllText(Logs().Last())
        For Each Paso In {"Estatus modificado a Pendiente", ". . . Reporte Creado con éxito . . .", "Estatus modificado a Enviando email", "Sin conexión a internet para enviar email", "Estatus modificado a Error"}
            Check(Log.Contains(Paso), Paso & " in " & Log)
        Next
        Check(Form5.Button7.Enabled And Form5.Button8.Enabled, "buttons on again")

        ' The mail part behind the internet check, with the same arguments.
        Dim Desde = Now.AddSeconds(-1)
        Same("", EldaTia.Email.MostrarConfEmailSaint(), "mail settings")
        EldaTia.Email.Cuerpo = Form5.CuerpoEmail(Pdf)
        Same("", EldaTia.Email.Enviar_Correo("c001@localhost", "", "", "FACTURA CARTA", EldaTia.Email.Cuerpo, Pdf), "send")
        Dim Correo = Erp.Correo("FACTURA CARTA", Desde)
        Check(Correo.Contains("To: c001@localhost") And Correo.Contains("application/pdf; name=") And Correo.Contains("FAC_00001_CT_" & CodTarea & ".pdf"""), Correo)
    End Sub

    Sub TestSendNowWithIncompleteMailSettingsLogsTheErrorAndSendsNothing()
        Abrir()
        Encolar("00001")
        Erp.Ejecutar("UPDATE SACONF SET SmtpServer=''")
        Form5.DataMail.Rows(0).Selected = True
        Form5.Button6.PerformClick()
        Dim Motivo = EldaTia.Email.MostrarConfEmailSaint()
        Check(Motivo.StartsWith("Error"), Motivo)
        Check(IO.File.ReadAllText(Logs().Last()).Contains(Motivo), "error in the log")
        Same("0", Tareas("Estatus"), "task left as it was")
    End Sub

    Sub TestTimedSendingRunsAtOnceThenEverySegBucleAndGroupsEachClient()
        Abrir()
        Erp.Ejecutar("UPDATE DOCCONFIG SET SegBucle=2")
        Form5.CargarConfig()
        Form5.Button2.PerformClick()
        Form5.DataList.Rows(0).Cells("Sel").Value = True
        Form5.Button4.PerformClick()
        Encolar("00001", "00002")
        Dim Antes = Logs().Length
        Form5.Button7.PerformClick()
        Esperar(Function() Logs().Length > Antes, 10, "a run at once")
        Esperar(Function() Logs().Length > Antes + 1, 10, "a run after SegBucle seconds")
        Form5.Button8.PerformClick()
        Esperar(Function() Not Form5.BackgroundWorker1.IsBusy, 10, "the run ends")
        Dim Despues = Logs().Length
        Dim Hasta = Now.AddSeconds(3)
        Esperar(Function() Now > Hasta, 5, "three seconds pass")
        Same(Despues, Logs().Length, "no run after Button8")
        Same("4,4,4", Tareas("Estatus"), "every task ends without internet")
        ' The purchase, run after the client's tasks, passes no client code to its report.
        Dim Compra = Pagina(CStr(Campo("RutaConf")) & "Prov_P001_p001@localhost\FAC_C-0001_CT_" & CStr(Erp.Valor("SELECT CodTarea FROM DOCTAREAS WHERE ID='P001'")) & ".pdf")
        Check(Compra.Contains("(CodClie = '')") And Compra.Contains("(CodProv = 'P001')"), Compra)

        ' One folder per client, and the mail part of C001's group: both PDFs in one mail.
        Dim Carpeta = CStr(Campo("RutaConf")) & "Clie_C001_c001@localhost\"
        Dim Pdfs = Erp.Tabla("SELECT TipoDoc,NumeroD,CodTarea FROM DOCTAREAS WHERE ID='C001'").AsEnumerable().
            Select(Function(r) Carpeta & Replace(CStr(r(0)), "/", "") & "_" & CStr(r(1)) & "_CT_" & CStr(r(2)) & ".pdf").ToList()
        Check(Pdfs.Count = 2 And Pdfs.All(Function(p) IO.File.Exists(p)), "C001's PDFs in one folder")
        Dim Adjuntos = String.Join(";", Pdfs) & ";"
        Dim Desde = Now.AddSeconds(-1)
        EldaTia.Email.MostrarConfEmailSaint()
        Same("", EldaTia.Email.Enviar_Correo("c001@localhost", "", "", "Doc " & EldaTia.My.Settings.EmpAct, Form5.CuerpoEmail(Adjuntos), Adjuntos.TrimEnd(";"c)), "send")
        Dim Correo = Erp.Correo("Doc " & EldaTia.My.Settings.EmpAct, Desde)
        Same(2, Correo.Split({"content-disposition: attachment"}, StringSplitOptions.None).Length - 1, "attachments in one mail")
    End Sub

    Function Pagina(Archivo As String) As String
        Check(IO.File.Exists(Archivo), "report written: " & Archivo)
        Return IO.File.ReadAllText(Archivo)
    End Function

    Sub Aceptar()
        Dialogs.Actions("DialogForm") = Sub(f) CType(f.AcceptButton, Button).PerformClick()
    End Sub

    Sub TestReportsOfCurrentDocumentViewPrintSaveAndFixedOrder()
        Abrir()
        Form5.Button1.PerformClick()
        Form5.DataList.CurrentCell = Form5.DataList.Rows(1).Cells("NumeroD")
        Dim Campos = {"(Report: ) Tj", "(FACTURA CARTA)", "(CodClie = 'C001')", "(NumeroD = '00001')", "(TipoFac = 'A')", "(TipoCxC = '10')", "(TipoCxP = '')"}
        Form5.Button9.PerformClick()
        Dim Vista = Pagina("FACTURA CARTA_Screen.pdf")
        Check(Campos.All(Function(c) Vista.Contains(c)) And Vista.Contains("PrnReports_V1.dll"), "view: " & Vista)
        Aceptar()
        Form5.Button10.PerformClick()
        Check(Campos.All(Function(c) Pagina("FACTURA CARTA_Printer.pdf").Contains(c)), "print")
        Aceptar()
        Form5.Button11.PerformClick()
        Same("FAC Nro 00001.pdf", IO.Path.GetFileName(Form5.SaveFileDialog1.FileName), "name offered")
        Check(Campos.All(Function(c) Pagina(Form5.SaveFileDialog1.FileName).Contains(c)), "saved as PDF")
        ' Button3 is hidden in the designer; its click runs as the user's would.
        Evento(Form5.Button3, "OnClick", EventArgs.Empty)
        Check(Pagina("Orden de compra Lanrelin_Screen.pdf").Contains("(CodProv = '00000')"), "fixed purchase-order report")

        ' From SACONF's IdVersion 9000602 the V2 library makes the report.
        Erp.Ejecutar("UPDATE SACONF SET IdVersion=9000602")
        Form5.Button9.PerformClick()
        Check(Pagina("FACTURA CARTA_Screen.pdf").Contains("PrnReports_V2.dll"), "V2 library")
        ' Without SACONF the call fails, and the user sees the code's message.
        Erp.Ejecutar("DELETE FROM SACONF")
        Form5.Button9.PerformClick()
        Check(Dialogs.Shown("Error con DLL reportes Saint"), String.Join(" / ", Dialogs.Messages))
    End Sub

    Sub TestGeneralSettingsComeBackAndDriveSending()
        Abrir()
        Dim Carpeta = IO.Path.GetFullPath("Informes") & "/"
        Dialogs.Actions("Form6") = Sub(f)
                                       Dim F6 = CType(f, EldaTia.Form6)
                                       F6.TextBox1.Text = Carpeta
                                       F6.CheckBox1.Checked = False
                                       F6.NumericUpDown1.Value = 5
                                       F6.Button1.PerformClick()
                                       F6.Close()
                                   End Sub
        Form5.ConfiguraciónToolStripMenuItem.PerformClick()
        Same(Carpeta & "|0|50", Campo("RutaConf") & "|" & Campo("ElimConf") & "|" & Campo("SegConf"), "settings applied to the main window")
        Dim Leido = ""
        Dialogs.Actions("Form6") = Sub(f)
                                       Dim F6 = CType(f, EldaTia.Form6)
                                       Leido = F6.TextBox1.Text & "|" & F6.CheckBox1.Checked & "|" & F6.NumericUpDown1.Value
                                       F6.Close()
                                   End Sub
        Form5.ConfiguraciónToolStripMenuItem.PerformClick()
        Same(Carpeta & "|False|5", Leido, "settings on the next opening")

        Encolar("00001")
        Form5.DataMail.Rows(0).Selected = True
        Form5.Button6.PerformClick()
        Check(IO.File.Exists(Carpeta & "Clie_C001_c001@localhost\FAC_00001_CT_" & CStr(Form5.DataMail.Rows(0).Cells("CodTarea").Value) & ".pdf"), "the PDF is made in the saved folder")
    End Sub

    Sub TestMailSettingsSavedAreLoadedAndUsed()
        Abrir()
        Dialogs.Actions("Form8") = Sub(f)
                                       Dim F8 = CType(f, EldaTia.Form8)
                                       F8.TextBox1.Text = "localhost"
                                       F8.NumericUpDown1.Value = Erp.PuertoSmtp
                                       F8.TextBox4.Text = "avisos@localhost"
                                       F8.TextBox5.Text = "Saludos de la prueba"
                                       F8.Button1.PerformClick()
                                       F8.Close()
                                   End Sub
        Form5.ConfEmailToolStripMenuItem.PerformClick()
        Check(Dialogs.Shown("Cambios guardados con éxito!"), String.Join(" / ", Dialogs.Messages))
        Same("", EldaTia.Email.MostrarConfEmailSaint(), "saved settings load")
        Same("avisos@localhost|Saludos de la prueba", EldaTia.Email.EmailSaint.Remitente & "|" & EldaTia.Email.EmailSaint.Cuerpo, "loaded sender and body")
        Dim Desde = Now.AddSeconds(-1)
        EldaTia.Email.Cuerpo = Form5.CuerpoEmail("")
        Same("", EldaTia.Email.Enviar_Correo("c001@localhost", "", "", "Prueba de ajustes", EldaTia.Email.Cuerpo, ""), "send")
        Dim Correo = Erp.Correo("Prueba de ajustes", Desde)
        Check(Correo.Contains("From: avisos@localhost"), Correo)
        Check(Correo.Contains(vbLf & vbLf & "Saludos de la prueba"), "the saved body opens the mail: " & Correo)

        Erp.Ejecutar("UPDATE SACONF SET SmtpFrom=''")
        Check(EldaTia.Email.MostrarConfEmailSaint().StartsWith("Error"), "a missing sender is an error")
    End Sub

    Sub TestWindowDragMinimiseMaximiseClose()
        Dim Principal = Form1
        Principal.Show()
        Abrir()
        Dim Antes = Form5.Location
        Evento(Form5.MenuStrip1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        Cursor.Position = New Drawing.Point(Antes.X + 110, Antes.Y + 55)
        Evento(Form5.MenuStrip1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 110, 55, 0))
        Evento(Form5.MenuStrip1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 110, 55, 0))
        Same(New Drawing.Point(Antes.X + 100, Antes.Y + 50), Form5.Location, "dragged by the menu strip")
        Form5.BtnMax.PerformClick()
        ' Mono reads WindowState back as Normal once the window manager has maximised; the size shows it.
        Esperar(Function() Form5.Size = Screen.PrimaryScreen.Bounds.Size, 5, "maximised")
        Form5.BtnMin.PerformClick()
        Esperar(Function() Form5.WindowState = FormWindowState.Minimized, 5, "minimised")
        Form5.BtnCerrar.PerformClick()
        Check(Principal.IsDisposed, "closing the main window closes Form1, which ends the program")
    End Sub
End Module

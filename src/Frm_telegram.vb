' Shows rows of whats_msj_hst in ListView1, loading once at form load and then on every Timer1
' tick. Each refresh first adds the 100 newest table rows that are not yet listed, matching on the
' id in column 3. It then removes listed rows whose id is no longer in the table. Both steps and
' the error handler share the rst_telegram_hst field.
Imports System.Web.Script.Serialization
Imports ADODB

Public Class Frm_telegram

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' This is a field so the catch block can close whichever recordset is still open.
    ''' </summary>
    Private rst_telegram_hst As ADODB.Recordset
    Private Sub actualiza_lv1()
        Try
            ' This is never set to True, so every id not found in the list is added.
            Dim fila_encontrada As Boolean
            rst_telegram_hst = New ADODB.Recordset
            ' Rows are read newest first and added in that order, so rows found on later ticks go
            ' below the ones already listed.
            rst_telegram_hst.Open("select * from whats_msj_hst order by id desc limit 100", dbs1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            Do While rst_telegram_hst.EOF = False
                Dim numero_reg As String = rst_telegram_hst.Fields("id").Value.ToString
                If ListView1.Items.Count > 0 Then
                    Dim item As ListViewItem = Nothing
                    ' Linear search of column 3 for this id; each record scans the whole list.
                    For Each lv_item As ListViewItem In ListView1.Items
                        If lv_item.SubItems.Item(3).Text = numero_reg Then
                            item = lv_item
                            Exit For
                        End If
                    Next
                    If item IsNot Nothing Then
                        rst_telegram_hst.MoveNext()
                        Continue Do
                    Else
                        fila_encontrada = False
                    End If
                Else
                    fila_encontrada = False
                End If
                If fila_encontrada = False Then
                    Dim fila As ListViewItem = ListView1.Items.Add(Format(rst_telegram_hst.Fields("fecha").Value, "dd/MM/yyyy"))
                    ' Add(1) creates a subitem with the text "1", which is then replaced. The
                    ' columns are date, time, message, id.
                    fila.SubItems.Add(1).Text = Format(rst_telegram_hst.Fields("hora").Value, "HH:mm:ss")
                    fila.SubItems.Add(2).Text = rst_telegram_hst.Fields("mensaje").Value.ToString
                    fila.SubItems.Add(3).Text = rst_telegram_hst.Fields("id").Value.ToString
                End If
                rst_telegram_hst.MoveNext()
            Loop
            rst_telegram_hst.Close()
            rst_telegram_hst = Nothing
            'borra
            If ListView1.Items.Count > 0 Then
                For l As Integer = 0 To ListView1.Items.Count - 1
                    If ListView1.Items.Count = l Then Exit For
                    rst_telegram_hst = New ADODB.Recordset
                    ' Val followed by CLng turns a non-numeric id into 0.
                    rst_telegram_hst.Open("select * from whats_msj_hst where id = '" & CLng(Val(ListView1.Items.Item(l).SubItems.Item(3).Text)) & "' order by id desc limit 100", dbs1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
                    If rst_telegram_hst.EOF = True Then
                        ListView1.Items.Item(l).Remove()
                        l = l - 1
                    End If
                    rst_telegram_hst.Close()
                    rst_telegram_hst = Nothing
                Next
            End If
        Catch ex As Exception
            If rst_telegram_hst IsNot Nothing Then
                ' A State above 0 means the recordset is open.
                If rst_telegram_hst.State > 0 Then rst_telegram_hst.Close()
                rst_telegram_hst = Nothing
            End If
            Err.Clear()
        End Try
    End Sub
    Private Sub frm_telegram_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frm_telegram_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            actualiza_lv1()
            ' The timer refreshes every 5000 ms, after the first load done just above.
            Timer1.Interval = 5000
            Timer1.Enabled = True
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        actualiza_lv1()
    End Sub
End Class

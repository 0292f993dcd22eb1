Imports System.Drawing.Printing
Imports System.IO

Module PrintLabels

    Friend PrintCount As Integer
    ''' <summary>
    ''' One entry per label page, each with its own copy of the record it belongs to.
    ''' </summary>
    Private LabelQueue As New Queue(Of KeyValuePair(Of Structures.APIRecord, Drawing.Image))
    Private PDFExtract As New PDFImage
    Private WithEvents Printer As New PrintDocument

    ''' <summary>
    ''' Every record's labels are loaded before the job starts, so a record whose label cannot be
    ''' downloaded or rendered ends Error and the other records still print. With no labels to
    ''' print no job is sent.
    ''' </summary>
    Sub Print()
        Try
            UpdateUIStatus("Printing labels...")
            PrintCount = 0
            Printer.DocumentName = "MelteRio"
            Printer.PrintController = New StandardPrintController()
            Printer.PrinterSettings.PrinterName = PrinterName
            LabelQueue.Clear()
            For Each item In Directory.GetFiles(OrderFolder, "*.Created.json")
                Dim Record = ReadRecord(item)
                Try
                    ' Images is lazy, so ToList downloads and renders here, inside the Try.
                    Dim Labels = PDFExtract.Images(Record).ToList
                    If Labels.Count = 0 Then Throw New Exception("No label pages found")
                    For Each Label In Labels
                        LabelQueue.Enqueue(New KeyValuePair(Of Structures.APIRecord, Drawing.Image)(Record, Label))
                    Next
                Catch ex As Exception
                    HandleException("Print label error", ex)
                    SetError(Record, ex)
                    WriteRecord(Record)
                End Try
            Next
            If LabelQueue.Count Then Printer.Print()
        Catch ex As Exception
            HandleException("Print error", ex)
        Finally
            UpdateUIView()
        End Try

    End Sub

    ''' <summary>
    ''' Each page draws one label. The record is rewritten on every page, so its status file ends as
    ''' Printed or Error.
    ''' </summary>
    Private Sub Printer_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Printer.PrintPage
        Dim Label = LabelQueue.Dequeue
        Dim Record = Label.Key
        Try
            e.Graphics.DrawImage(Label.Value, LabelRectangle)
            PrintCount += 1
            Record.Status = "Printed"
            Record.Message = "Label printed"
        Catch ex As Exception
            HandleException("Print label error", ex)
            SetError(Record, ex)
        Finally
            Label.Value.Dispose()
            WriteRecord(Record)
        End Try
        e.HasMorePages = LabelQueue.Count > 0
    End Sub

    ''' <summary>
    ''' The view shows an Error record's first Error value, so the message goes there as well.
    ''' </summary>
    Private Sub SetError(ByRef Record As Structures.APIRecord, ex As Exception)
        Record.Status = "Error"
        Record.Message = ex.Message
        Record.Error = New Dictionary(Of String, Object) From {{"message", ex.Message}}
    End Sub

End Module

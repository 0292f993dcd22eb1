' Reprints stored label records: Reprint queues every "*.reprint.json" file in the records folder
' and starts one print job. The PrintPage handler then prints one label per page, getting its
' record through NextRecord. NextRecord loads a record's label images only when the previous
' record's images are used up, so a record with several labels spans several pages.
Imports System.Drawing.Printing
Imports System.IO

Module ReprintLabels

    Friend ReprintCount As Integer
    Private RecordQueue As New Queue(Of String)
    Private LabelQueue As New Queue(Of Drawing.Image)
    Private PDFExtract As New PDFImage
    Private WithEvents Printer As New PrintDocument
    Sub Reprint()
        Try
            UpdateUIStatus("Reprinting labels...")
            Printer.DocumentName = "MelteRio"
            Printer.PrintController = New StandardPrintController()
            Printer.PrinterSettings.PrinterName = PrinterName
            Dim reprintJson As String() = Directory.GetFiles(OrderFolder, "*.reprint.json")
            If reprintJson.Count() = 0 Then Throw New Exception("No labels were found to reprint")
            RecordQueue.Clear()
            LabelQueue.Clear()
            For Each item In reprintJson
                RecordQueue.Enqueue(item)
            Next
            Printer.Print()
        Catch ex As Exception
            HandleException("Reprint error", ex)
        Finally
            UpdateUIView()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the record that owns the next label. The static copy persists between pages, so
    ''' while labels remain queued the same record is returned again.
    ''' </summary>
    Private Function NextRecord() As Structures.APIRecord
        Static Record As Structures.APIRecord
        If LabelQueue.Count = 0 AndAlso RecordQueue.Count Then
            Record = ReadRecord(RecordQueue.Dequeue)
            For Each item In PDFExtract.Images(Record)
                LabelQueue.Enqueue(item)
            Next
        End If
        Return Record
    End Function

    Private Sub Printer_BeginPrint(sender As Object, e As PrintEventArgs) Handles Printer.BeginPrint
        ReprintCount = 0
    End Sub

    Private Sub Printer_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Printer.PrintPage
        Dim Record = NextRecord()
        Record.Status = "Printing"
        Try
            If LabelQueue.Count Then
                Using Label = LabelQueue.Dequeue
                    e.Graphics.DrawImage(Label, LabelRectangle)
                End Using
                ReprintCount += 1
            End If
            Record.Status = "Reprinted"
            Record.Message = "Label reprinted"
        Catch ex As Exception
            HandleException("Print label error", ex)
            Record.Status = "Error"
            Record.Message = ex.Message
        Finally
            ' Writing the record deletes its earlier files, including the ".reprint.json" one, so
            ' a reprinted record is not queued again.
            WriteRecord(Record)
        End Try
        ' Integer Or is True when either count is nonzero; for example, 0 Or 2 gives 2, so
        ' printing continues.
        e.HasMorePages = RecordQueue.Count Or LabelQueue.Count
    End Sub

End Module

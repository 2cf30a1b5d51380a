Imports System.Collections.Specialized

''' <summary>
''' The file readers with their header check, and the list-view column helper.
''' </summary>
Public Class BaseTests

    ''' <summary>
    ''' Both the reader's header check and WriteFile use this header, so a written file differs from
    ''' what RecordReader expects only in the title or count its caller passes.
    ''' </summary>
    Private Shared ReadOnly Header As New Selverix.IO.FileHeader("Test records", 2)

    ''' <summary>Reads Int32 records after a header; refuses quietly (no title, no message).</summary>
    Private Class RecordReader
        Inherits Selverix.BinaryReader
        Public Sub New(fileName As String)
            ' The list passed here is the only place a record type is named; the test that reads a
            ' file back casts Read's result to Integer.
            MyBase.New(Nothing, fileName, New List(Of Integer), "Test", "Reading", 0)
        End Sub
        Protected Overrides Function IdentifyHeader() As Boolean
            ' The check is given the file's length in bytes, so a header whose count promises more
            ' records than the file holds can be refused; the "Test records", 3 case below has the
            ' right title and relies on this.
            Return IdentifyHeader(Header, 10, 4, Nothing, BinaryReader, CInt(FileLen(FileName)))
        End Function
        Protected Overrides Function ReadOne() As Object
            ' Four bytes per record, matching the Integer overload of BinaryWriter.Write used by
            ' WriteFile.
            Return BinaryReader.ReadInt32()
        End Function
    End Class

    ''' <summary>A file of header (as title) with count in its header and the records given.</summary>
    Private Shared Function WriteFile(title As String, count As Integer, ParamArray records As Integer()) As String
        Dim fileName As String = System.IO.Path.GetTempFileName()
        Using w As New System.IO.BinaryWriter(System.IO.File.Create(fileName))
            ' The caller's title goes with the shared version, so the version never differs from
            ' Header's.
            Selverix.IO.FileHeader.Write(New Selverix.IO.FileHeader(title, Header.Version), w, count)
            For Each record As Integer In records
                w.Write(record)
            Next
        End Using
        Return fileName
    End Function

    <Fact>
    Public Sub FileWithHeaderReadsBackWhole()
        ' A header counting 3 followed by exactly 7, 8 and 9 must come back as those three values
        ' in order.
        Using reader As New RecordReader(WriteFile(Header.Title, 3, 7, 8, 9))
            Dim records As IList = reader.Read()
            Assert.Equal(New Integer() {7, 8, 9}, records.Cast(Of Integer)().ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' One case has the wrong title with a matching count; the other has the right title but counts
    ''' three records where only two follow.
    ''' </summary>
    <Theory>
    <InlineData("Other records", 2)>
    <InlineData("Test records", 3)>
    Public Sub FileOfAnotherKindOrCutShortIsRefused(title As String, count As Integer)
        Using reader As New RecordReader(WriteFile(title, count, 7, 8))
            ' A refused file makes Read return Nothing rather than throw.
            Assert.Null(reader.Read())
        End Using
    End Sub

    <Fact>
    Public Sub ListViewHelperKeepsChangedWidthAndOrder()
        Dim widths As New StringCollection, order As New StringCollection, visible As New StringCollection
        Using view As New ListView With {.View = System.Windows.Forms.View.Details, .AllowColumnReorder = True}
            Dim helper As New Selverix.Utilities.DatasetListViewHelper(Of Integer)(view, {"A", "B", "C"}, widths, order, visible)
            ' Column 0 sorted ascending gets a space and an up triangle after its name; descending
            ' gives the down triangle checked below.
            helper.MakeListColumns(0, SortOrder.Ascending)
            Assert.Equal(3, order.Count)
            Assert.Equal("A " & ChrW(&H25B2), view.Columns(0).Text)

            view.Columns(1).Width = 77
            ' Moving column C from display index 2 to 0 leaves A at 1, B at 2 and C at 0, and the
            ' order collection keeps those display indexes in column order, hence "1", "2", "0".
            Raise(view, "OnColumnReordered", New ColumnReorderedEventArgs(2, 0, view.Columns(2)))
            Assert.Equal({"1", "2", "0"}, order.Cast(Of String)().ToArray())

            helper.MakeListColumns(2, SortOrder.Descending)
            ' The width set directly on the view and the stored display order both survive
            ' rebuilding the columns.
            Assert.Equal(77, view.Columns(1).Width)
            Assert.Equal(0, view.Columns(2).DisplayIndex)
            Assert.Equal("C " & ChrW(&H25BC), view.Columns(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DecimalPlaces_AreTheDigitsAfterTheSeparator_WhateverTheSignOrCulture()
        ' Misc is looked up by name in MainForm's assembly and its method is called through
        ' reflection.
        Dim misc As Type = GetType(Selverix.Devices.MainForm).Assembly.GetType("Selverix.Devices.Misc")
        ' The overload is picked by the argument's runtime type, so Single, Double and Decimal are
        ' each tested.
        Dim places = Function(value As Object) CInt(misc.GetMethod("GetDecimalPlaceLength", {value.GetType()}).Invoke(Nothing, {value}))
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' The minus sign is not counted, and a whole value such as 12.0 has no places.
            Assert.Equal({3, 3, 3, 0, 0}, {places(-12.345F), places(-12.345), places(-12.345D), places(12.0F), places(12.0)})
            ' de-DE writes a comma as the decimal separator.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Assert.Equal({3, 3, 3}, {places(12.345F), places(12.345), places(12.345D)})
        Finally
            ' The thread's culture is put back even when an assertion fails, so later tests see
            ' the one they started with.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>Calls a control's protected On… method, as a user's action does.</summary>
    Friend Shared Sub Raise(control As Control, method As String, e As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

End Class

' Stand-in for Microsoft Excel and its interop assembly Microsoft.Office.Interop.Excel (a host program
' that cannot run here). Only the members frmExcel calls: a workbook is the file's bytes, opened from
' its path and written back by SaveAs; no password is read or set.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSaveAsAccessMode
        xlExclusive = 3
        xlNoChange = 1
        xlShared = 2
    End Enum

    Public Class Application
        Private mWorkbooks As New Workbooks()

        ' Excel's window; nothing is drawn here.
        Public Property Visible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        ' The workbook opened last.
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return mWorkbooks.pLast
            End Get
        End Property

        ' Closes every workbook without saving and hides the window.
        Public Sub Quit()
            mWorkbooks.pClear()
            Visible = False
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private mList As New List(Of Workbook)

        ' Only Filename is used; the other arguments stand for Excel's options.
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing,
                             Optional IgnoreReadOnlyRecommended As Object = Nothing, Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing,
                             Optional Editable As Object = Nothing, Optional Notify As Object = Nothing, Optional Converter As Object = Nothing,
                             Optional AddToMru As Object = Nothing, Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
            Dim wb As New Workbook(System.IO.Path.GetFileName(Filename), System.IO.File.ReadAllBytes(Filename))
            mList.Add(wb)
            Return wb
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Friend Function pLast() As Workbook
            If mList.Count = 0 Then Return Nothing
            Return mList(mList.Count - 1)
        End Function

        Friend Sub pClear()
            mList.Clear()
        End Sub
    End Class

    Public Class Workbook
        Private mName As String
        Private mData() As Byte

        Friend Sub New(strName As String, bytData() As Byte)
            mName = strName
            mData = bytData
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mName
            End Get
        End Property

        ' Writes the workbook to Filename; the other arguments stand for Excel's options.
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            System.IO.File.WriteAllBytes(CStr(Filename), mData)
            mName = System.IO.Path.GetFileName(CStr(Filename))
        End Sub
    End Class

End Namespace

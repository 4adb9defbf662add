Option Strict On
Option Explicit On 

Imports VB = Microsoft.VisualBasic


''' <summary>
''' Width -2 tells the ListView to size each column to fit both its header and its widest entry.
''' </summary>
Public Class ListViewData

    Public Sub LVAutoSize(ByVal LV As ListView)
        Dim col As ColumnHeader
        'resize the columns depending on the contents
        For Each col In LV.Columns
            ' Runs once per column, so call it only after the rows are loaded.
            col.Width = -2
        Next
    End Sub

    Structure LV_FillStyles_Colors
        Public lColor1 As Color
        Public lColor2 As Color
    End Structure
    ''' <summary>
    ''' Only VerticalChange is acted on by FillListView. Solid and HorizontalChange leave the
    ''' default row colours.
    ''' </summary>
    Enum LV_FillStyle
        FillStyle_Solid = 1
        FillStyle_Background_HorizontalChange = 2
        FillStyle_Background_VerticalChange = 3
    End Enum

    Structure FillResults_Type
        Public NumResults As Long
        Public Complete As Boolean
    End Structure


    Public Shared DenySort As Boolean

    ''' <summary>
    ''' Rebuilds the columns and rows from the reader's current result set. Every non-null field
    ''' must be a string, because GetString is used. NumResults is the number of rows loaded.
    ''' </summary>
    Public Function FillListView(ByRef MyListView As ListView, ByRef myData As OleDb.OleDbDataReader, ByVal FillStyle As ListViewData.LV_FillStyle, ByVal FillStyleColors As LV_FillStyles_Colors, Optional ByVal AutoSize As Boolean = False, Optional ByVal DoEv As Boolean = False, Optional ByVal TimeOutValue As Integer = 0) As FillResults_Type
        Dim iColNum As Integer
        Dim lv As ListViewItem

        Dim col As ColumnHeader
        Dim strData As String

        'time out
        Dim FillResults As FillResults_Type
        FillResults.Complete = True
        Dim CheckTime As Boolean
        Dim StartTime As Date
        Dim CurrentTime As Date
        If TimeOutValue > 0 Then
            CheckTime = True
            StartTime = Now
        Else
            CheckTime = False
        End If


        ' This is a shared flag, so it holds for every ListViewData while any fill is running.
        DenySort = True

        ' Clear removes the columns as well as the items, so the headers are rebuilt from the
        ' field names.
        MyListView.Clear()

        Dim SortOrder As System.Windows.Forms.SortOrder = MyListView.Sorting
        ' With sorting off, rows keep reader order as they are added. Restoring it after the
        ' loop sorts them once.
        MyListView.Sorting = System.Windows.Forms.SortOrder.None
        For iColNum = 0 To myData.FieldCount - 1
            col = New ColumnHeader
            col.Text = myData.GetName(iColNum)
            MyListView.Columns.Add(col)
        Next
        Do While myData.Read
            lv = New ListViewItem
            'fill in the first item in the row
            If myData.IsDBNull(0) Then
                strData = ""
            Else
                strData = myData.GetString(0)
            End If

            lv.Text = strData
            'iterate through the remaining items in the row adding each
            'item as a For subitem
            For iColNum = 1 To myData.FieldCount - 1
                If myData.IsDBNull(iColNum) Then
                    lv.SubItems.Add("")
                Else
                    lv.SubItems.Add(myData.GetString(iColNum))
                    ' BackColor applies to the whole row, so the last non-null column decides
                    ' the colour. For example, with fields 0 to 3, column 3 is odd, so
                    ' lColor1.
                    If FillStyle = ListViewData.LV_FillStyle.FillStyle_Background_VerticalChange Then
                        If iColNum Mod 2 = 0 Then
                            'even
                            lv.BackColor = FillStyleColors.lColor2
                        Else
                            'odd
                            lv.BackColor = FillStyleColors.lColor1
                        End If
                    End If
                End If
            Next
            'complete
            MyListView.Items.Add(lv)
            'a little evil but what can i say? ill bet theres a better way to do this
            'but for now this will do. If we dont put the doevents then the screen wont get updated after we add each item
            'so the al ist will show up at once.. if there are hundreds or even thousands of items then
            'the user will have to wait a couple of seconds before he sees ANY data, else he will see some and it will grow at a snails
            'pace.. not terrible to look at but here with doevevents it should grow as fast as you want it to i think
            If DoEv Then Application.DoEvents()
            If CheckTime Then
                CurrentTime = Now
                ' DateDiff counts whole-second boundaries. With TimeOutValue 5, Complete is
                ' cleared and the fill stops once 6 boundaries have passed.
                If VB.DateDiff(DateInterval.Second, StartTime, CurrentTime) > TimeOutValue Then
                    'We timed out: over timeoutvalue
                    FillResults.Complete = False
                    Exit Do
                End If
            End If
        Loop

        DenySort = False

        FillResults.NumResults = MyListView.Items.Count
        MyListView.Sorting = SortOrder

        If AutoSize Then LVAutoSize(MyListView)
        Return FillResults
    End Function

End Class

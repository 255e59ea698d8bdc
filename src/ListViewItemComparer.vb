''' <summary>
''' Orders ListViewItem rows for a ListView sort. The column number it was built with picks which
''' sub-item to compare, and its sign sets the direction. Text columns are compared with
''' String.Compare, while volume and gain columns are turned into Singles by 定数.dBTextToNumber and
''' compared as numbers. A tie in any of these columns falls back to the item's own Text, and a
''' runtime error after the handler is set makes the pair compare as equal.
''' </summary>
Public Class ListViewItemComparer : Implements IComparer
    ''' <summary>
    ''' Its absolute value selects the sub-item, and its sign sets ascending (positive) or
    ''' descending (negative) order; zero makes every pair compare equal.
    ''' </summary>
    Dim _column As Integer

    Public Sub New(ByVal col As Integer)
        On Error GoTo L1
        _column = col
L0:
        On Error Resume Next
        Return
L1:
        Resume L0
    End Sub

    Public Function Compare(ByVal x As Object, _
            ByVal y As Object) As Integer Implements IComparer.Compare
        Dim listviewX As ListViewItem = CType(x, ListViewItem)
        Dim listviewY As ListViewItem = CType(y, ListViewItem)
        Dim compareResult As Integer = 0
        Dim ix As Single = 0, iy As Single = 0
        On Error GoTo L1

        ' A column matching no case leaves compareResult at 0.
        Select Case Math.Abs(_column)
            Case 定数.COLHI.TRACK_ALBUM
                'listviewX.SubItems(1) ～ listviewY.SubItems(1)
                'の順に比較する
                compareResult = String.Compare( _
                        listviewX.SubItems(定数.COLHI.TRACK_ALBUM).Text, _
                        listviewY.SubItems(定数.COLHI.TRACK_ALBUM).Text)
                If compareResult = 0 Then
                    compareResult = String.Compare(listviewX.Text, listviewY.Text)
                End If
            Case 定数.COLHI.TRACK_TRACK
                '2つの列を比較する
                compareResult = String.Compare( _
                        listviewX.SubItems(定数.COLHI.TRACK_TRACK).Text, _
                        listviewY.SubItems(定数.COLHI.TRACK_TRACK).Text)
                If compareResult = 0 Then
                    compareResult = String.Compare(listviewX.Text, listviewY.Text)
                End If
            Case 定数.COLHI.TRACK_VOLUME
                '2つの列を比較する
                ix = 定数.dBTextToNumber(listviewX.SubItems(定数.COLHI.TRACK_VOLUME).Text)
                iy = 定数.dBTextToNumber(listviewY.SubItems(定数.COLHI.TRACK_VOLUME).Text)
                ' Example: ix = -3.5 and iy = 1.2 give a negative result; with _column negative it
                ' becomes positive, so X sorts after Y.
                compareResult = ix.CompareTo(iy)
                If compareResult = 0 Then
                    compareResult = String.Compare(listviewX.Text, listviewY.Text)
                End If
            Case 定数.COLHI.ALBUM_GAIN
                '2つの列を比較する
                ix = 定数.dBTextToNumber(listviewX.SubItems(定数.COLHI.ALBUM_GAIN).Text)
                iy = 定数.dBTextToNumber(listviewY.SubItems(定数.COLHI.ALBUM_GAIN).Text)
                compareResult = ix.CompareTo(iy)
                If compareResult = 0 Then
                    compareResult = String.Compare(listviewX.Text, listviewY.Text)
                End If
            Case 定数.COLHI.TRACK_GAIN
                '2つの列を比較する
                ix = 定数.dBTextToNumber(listviewX.SubItems(定数.COLHI.TRACK_GAIN).Text)
                iy = 定数.dBTextToNumber(listviewY.SubItems(定数.COLHI.TRACK_GAIN).Text)
                compareResult = ix.CompareTo(iy)
                If compareResult = 0 Then
                    compareResult = String.Compare(listviewX.Text, listviewY.Text)
                End If
            Case 定数.COLHI.SORT_PATH
                compareResult = String.Compare(listviewX.Text, listviewY.Text)
        End Select

        '降順にする
        Return compareResult * Math.Sign(_column)
L0:
        On Error Resume Next
        Return Compare
L1:
        Resume L0
    End Function

End Class

' Stand-in for GrapeCity.Win.ElTabelle (the commercial MultiRowSheet grid), which no registry serves.
' It holds only what the result screen Frm店舗別在庫 calls: a template of columns, three header rows
' (captions, colours, heights, merges) and one template row of keyed cells, the values per MRow, and
' a custom-painted view with frozen columns/rows and scroll bars. TemplateData is what the designer
' loads from Frm店舗別在庫.resx: a short text read by its TypeConverter (see TemplateData).
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    Public Enum MKeyAction
        NextCell
    End Enum

    Public Enum DirectionMode
        None
        Vertical
    End Enum

    Public Enum BorderLineStyle
        None
        DashSmall
    End Enum

    Public Enum Borders
        All
    End Enum

    ''' <summary>The line drawn where frozen columns/rows meet the scrolled part; Empty draws none.</summary>
    Public Class GridLine
        Public Shared ReadOnly Empty As New GridLine(Color.Empty)
        Friend Shared ReadOnly [Default] As New GridLine(SystemColors.ControlDark)
        Friend ReadOnly mcolLine As Color
        Private Sub New(ByVal col As Color)
            mcolLine = col
        End Sub
    End Class

    Public Class BorderLine
        Friend ReadOnly mcolLine As Color
        Friend ReadOnly mStyle As BorderLineStyle
        Public Sub New(ByVal col As Color, ByVal style As BorderLineStyle)
            mcolLine = col
            mStyle = style
        End Sub
    End Class

    ''' <summary>Columns c1 to c2, rows r1 to r2 (inclusive).</summary>
    Public Class TRange
        Friend ReadOnly C1 As Integer, R1 As Integer, C2 As Integer, R2 As Integer
        Public Sub New(ByVal col1 As Integer, ByVal row1 As Integer, ByVal col2 As Integer, ByVal row2 As Integer)
            C1 = Math.Min(col1, col2) : C2 = Math.Max(col1, col2)
            R1 = Math.Min(row1, row2) : R2 = Math.Max(row1, row2)
        End Sub
        Friend Function Contains(ByVal c As Integer, ByVal r As Integer) As Boolean
            Return c >= C1 AndAlso c <= C2 AndAlso r >= R1 AndAlso r <= R2
        End Function
        Friend Function Intersects(ByVal o As TRange) As Boolean
            Return o.C1 <= C2 AndAlso o.C2 >= C1 AndAlso o.R1 <= R2 AndAlso o.R2 >= R1
        End Function
    End Class

    Namespace Editors
        Public Class GridEditor
            Friend Overridable ReadOnly Property RightAligned As Boolean
                Get
                    Return False
                End Get
            End Property
            Friend Overridable Function FormatValue(ByVal v As Object) As String
                Return If(v Is Nothing OrElse v Is DBNull.Value, "", CStr(v))
            End Function
        End Class

        ''' <summary>Numbers: right-aligned, whole numbers with thousands separators.</summary>
        Public Class NumberEditor
            Inherits GridEditor
            Friend Overrides ReadOnly Property RightAligned As Boolean
                Get
                    Return True
                End Get
            End Property
            Friend Overrides Function FormatValue(ByVal v As Object) As String
                If v Is Nothing OrElse v Is DBNull.Value Then Return ""
                If TypeOf v Is String Then Return CStr(v)
                Return CDec(v).ToString("#,##0", CultureInfo.InvariantCulture)
            End Function
        End Class
    End Namespace

#Region "Template"

    Public Class HeaderCell
        Public Caption As String = ""
        Public BackColor As Color = SystemColors.Control
        Public ForeColor As Color = SystemColors.ControlText
        Public Font As Font
    End Class

    ''' <summary>A block of header cells; setting a property sets it on every cell of the block.</summary>
    Public Class HeaderCellRange
        Private ReadOnly mlst As List(Of HeaderCell)
        Friend Sub New(ByVal lst As List(Of HeaderCell))
            mlst = lst
        End Sub
        Public WriteOnly Property BackColor As Color
            Set(ByVal value As Color)
                For Each h In mlst : h.BackColor = value : Next
            End Set
        End Property
        Public WriteOnly Property ForeColor As Color
            Set(ByVal value As Color)
                For Each h In mlst : h.ForeColor = value : Next
            End Set
        End Property
        Public WriteOnly Property Font As Font
            Set(ByVal value As Font)
                For Each h In mlst : h.Font = value : Next
            End Set
        End Property
    End Class

    ''' <summary>A cell of the template row; Key names it for MultiRowSheet(row, key).</summary>
    Public Class TemplateCell
        Public Key As String = ""
        Public Editor As Editors.GridEditor
        Public Font As Font
        Public Enabled As Boolean = True
        Public ForeColor As Color = SystemColors.ControlText
        Public DisabledForeColor As Color = SystemColors.GrayText
        Friend mBorder As BorderLine
        Public Sub SetBorder(ByVal line As BorderLine, ByVal where As Borders)
            mBorder = line
        End Sub
    End Class

    Public Class TemplateCellRange
        Private ReadOnly mlst As List(Of TemplateCell)
        Friend Sub New(ByVal lst As List(Of TemplateCell))
            mlst = lst
        End Sub
        Public WriteOnly Property Font As Font
            Set(ByVal value As Font)
                For Each c In mlst : c.Font = value : Next
            End Set
        End Property
        Public WriteOnly Property Editor As Editors.GridEditor
            Set(ByVal value As Editors.GridEditor)
                For Each c In mlst : c.Editor = value : Next
            End Set
        End Property
        Public WriteOnly Property Enabled As Boolean
            Set(ByVal value As Boolean)
                For Each c In mlst : c.Enabled = value : Next
            End Set
        End Property
        Public WriteOnly Property DisabledForeColor As Color
            Set(ByVal value As Color)
                For Each c In mlst : c.DisabledForeColor = value : Next
            End Set
        End Property
        Public Sub SetBorder(ByVal line As BorderLine, ByVal where As Borders)
            For Each c In mlst : c.SetBorder(line, where) : Next
        End Sub
    End Class

    ''' <summary>One template column: width, its header cells (one per header row), its row cell.</summary>
    Friend Class TColumn
        Public Width As Integer = 60
        Public Headers As New List(Of HeaderCell)
        Public Cell As New TemplateCell
        Public Sub New(ByVal intHeaderRows As Integer)
            For i = 1 To intHeaderRows
                Headers.Add(New HeaderCell)
            Next
        End Sub
    End Class

    Public Class TemplateColumnHeaders
        Private ReadOnly mTpl As Template
        Friend RowHeights As New List(Of Integer)
        Friend Merges As New List(Of TRange)
        Friend Sub New(ByVal tpl As Template)
            mTpl = tpl
        End Sub

        ''' <summary>Growing adds blank columns; shrinking drops columns and merges beyond the new end.</summary>
        Public Property MaxColumns As Integer
            Get
                Return mTpl.Columns.Count
            End Get
            Set(ByVal value As Integer)
                While mTpl.Columns.Count < value
                    mTpl.Columns.Add(New TColumn(RowHeights.Count))
                End While
                If mTpl.Columns.Count > value Then
                    mTpl.Columns.RemoveRange(value, mTpl.Columns.Count - value)
                    Merges.RemoveAll(Function(m) m.C2 >= value)
                End If
            End Set
        End Property

        Public Sub SetRowHeight(ByVal row As Integer, ByVal height As Integer)
            RowHeights(row) = height
        End Sub

        Public Sub SetColumnWidth(ByVal col As Integer, ByVal width As Integer)
            mTpl.Columns(col).Width = width
        End Sub

        Default Public ReadOnly Property Item(ByVal col As Integer, ByVal row As Integer) As HeaderCell
            Get
                Return mTpl.Columns(col).Headers(row)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal col1 As Integer, ByVal row1 As Integer, ByVal col2 As Integer, ByVal row2 As Integer) As HeaderCellRange
            Get
                Dim lst As New List(Of HeaderCell)
                For c = col1 To col2
                    For r = row1 To row2
                        lst.Add(mTpl.Columns(c).Headers(r))
                    Next
                Next
                Return New HeaderCellRange(lst)
            End Get
        End Property

        ''' <summary>Joins the block into one cell; earlier merges it overlaps are replaced.</summary>
        Public Sub Merge(ByVal range As TRange)
            Merges.RemoveAll(Function(m) m.Intersects(range))
            Merges.Add(range)
        End Sub

        Friend Sub SetRowCount(ByVal n As Integer)
            While RowHeights.Count < n : RowHeights.Add(20) : End While
            If RowHeights.Count > n Then RowHeights.RemoveRange(n, RowHeights.Count - n)
            For Each col In mTpl.Columns
                While col.Headers.Count < n : col.Headers.Add(New HeaderCell) : End While
                If col.Headers.Count > n Then col.Headers.RemoveRange(n, col.Headers.Count - n)
            Next
        End Sub

        Friend Function MergeAt(ByVal col As Integer, ByVal row As Integer) As TRange
            For Each m In Merges
                If m.Contains(col, row) Then Return m
            Next
            Return Nothing
        End Function
    End Class

    Public Class TemplateCells
        Private ReadOnly mTpl As Template
        Friend Sub New(ByVal tpl As Template)
            mTpl = tpl
        End Sub
        ' The template has one cell row (row 0): one MRow is one line.
        Default Public ReadOnly Property Item(ByVal col As Integer, ByVal row As Integer) As TemplateCell
            Get
                If row <> 0 Then Throw New ArgumentOutOfRangeException("row")
                Return mTpl.Columns(col).Cell
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal col1 As Integer, ByVal row1 As Integer, ByVal col2 As Integer, ByVal row2 As Integer) As TemplateCellRange
            Get
                Dim lst As New List(Of TemplateCell)
                For c = col1 To col2
                    For r = row1 To row2
                        lst.Add(Item(c, r))
                    Next
                Next
                Return New TemplateCellRange(lst)
            End Get
        End Property
    End Class

    Public Class Template
        Friend Columns As New List(Of TColumn)
        Friend MRowHeight As Integer = 20
        Public ReadOnly ColumnHeaders As TemplateColumnHeaders
        Public ReadOnly Cells As TemplateCells

        Public Sub New()
            ColumnHeaders = New TemplateColumnHeaders(Me)
            Cells = New TemplateCells(Me)
            ColumnHeaders.RowHeights.Add(20)
        End Sub

        Friend Function KeyIndex(ByVal key As String) As Integer
            For i = 0 To Columns.Count - 1
                If Columns(i).Cell.Key = key Then Return i
            Next
            Return -1
        End Function
    End Class

    ''' <summary>
    ''' The template as the designer stores it: a text of lines "Name=value" (invariant, numbers
    ''' comma-separated):
    '''   Columns=n, HeaderRows=n, HeaderHeights=h0,h1,.., MRowHeight=h, Widths=w0,w1,..,
    '''   Keys=k0,k1,.., Editors=Text|Number,.., and repeatable Caption=col,row,text and
    '''   Merge=col1,row1,col2,row2.
    ''' </summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly mstrText As String
        Public Sub New(ByVal text As String)
            mstrText = text
        End Sub

        Friend Function CreateTemplate() As Template
            Dim tpl As New Template
            For Each strLine In mstrText.Split(ControlChars.Lf)
                strLine = strLine.Trim()
                Dim p = strLine.IndexOf("="c)
                If p <= 0 Then Continue For
                Dim strName = strLine.Substring(0, p).Trim()
                Dim strVal = strLine.Substring(p + 1)
                Dim parts = strVal.Split(","c)
                Select Case strName
                    Case "HeaderRows"
                        tpl.ColumnHeaders.SetRowCount(Num(strVal))
                    Case "HeaderHeights"
                        For i = 0 To parts.Length - 1 : tpl.ColumnHeaders.RowHeights(i) = Num(parts(i)) : Next
                    Case "MRowHeight"
                        tpl.MRowHeight = Num(strVal)
                    Case "Columns"
                        tpl.ColumnHeaders.MaxColumns = Num(strVal)
                    Case "Widths"
                        For i = 0 To parts.Length - 1 : tpl.Columns(i).Width = Num(parts(i)) : Next
                    Case "Keys"
                        For i = 0 To parts.Length - 1 : tpl.Columns(i).Cell.Key = parts(i).Trim() : Next
                    Case "Editors"
                        For i = 0 To parts.Length - 1
                            If parts(i).Trim() = "Number" Then
                                tpl.Columns(i).Cell.Editor = New Editors.NumberEditor
                            Else
                                tpl.Columns(i).Cell.Editor = New Editors.GridEditor
                            End If
                        Next
                    Case "Caption"
                        tpl.ColumnHeaders(Num(parts(0)), Num(parts(1))).Caption = strVal.Substring(strVal.IndexOf(","c, strVal.IndexOf(","c) + 1) + 1)
                    Case "Merge"
                        tpl.ColumnHeaders.Merge(New TRange(Num(parts(0)), Num(parts(1)), Num(parts(2)), Num(parts(3))))
                End Select
            Next
            Return tpl
        End Function

        Private Shared Function Num(ByVal s As String) As Integer
            Return Integer.Parse(s.Trim(), CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

#End Region

#Region "Sheet"

    Public Class MRow
        Public BackColor As Color = Color.Empty
        Friend Values As New List(Of Object)
    End Class

    Public Class MRowCollection
        Private ReadOnly mSheet As MultiRowSheet
        Friend Sub New(ByVal sheet As MultiRowSheet)
            mSheet = sheet
        End Sub
        Default Public ReadOnly Property Item(ByVal row As Integer) As MRow
            Get
                Return mSheet.mlstRows(row)
            End Get
        End Property
    End Class

    ''' <summary>One cell of a sheet row, as returned by MultiRowSheet(row, key).</summary>
    Public Class Cell
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mintRow As Integer, mintCol As Integer
        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal row As Integer, ByVal col As Integer)
            mSheet = sheet : mintRow = row : mintCol = col
        End Sub
        Public Property Value As Object
            Get
                Return mSheet.mlstRows(mintRow).Values(mintCol)
            End Get
            Set(ByVal v As Object)
                mSheet.mlstRows(mintRow).Values(mintCol) = v
                mSheet.Invalidate()
            End Set
        End Property
    End Class

    Public Class SheetColumnHeaders
        Public Highlight As Boolean = True
    End Class

    Public Class SheetRowHeaders
        ''' <summary>
        ''' AllowResize and MaxMHeaders are stored but never read here, and the same holds for
        ''' RowFooters.MaxMFooters and ColumnHeaders.Highlight. So this stub draws no row headers or
        ''' footers and allows no resizing, whereas the ElTabelle grid applies these settings.
        ''' </summary>
        Public AllowResize As DirectionMode = DirectionMode.None
        Public MaxMHeaders As Integer
    End Class

    Public Class SheetRowFooters
        Public MaxMFooters As Integer
    End Class

    ''' <summary>Key → actions; adding a key again replaces its actions.</summary>
    Public Class ShortcutCollection
        Friend ReadOnly mdic As New Dictionary(Of Keys, MKeyAction())
        Public Sub Add(ByVal key As Keys, ByVal actions As MKeyAction())
            mdic(key) = actions
        End Sub
    End Class

    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Private mTemplate As New Template
        Private mData As TemplateData
        Friend ReadOnly mlstRows As New List(Of MRow)
        Public ReadOnly MRows As MRowCollection
        Public ReadOnly ColumnHeaders As New SheetColumnHeaders
        Public ReadOnly RowHeaders As New SheetRowHeaders
        Public ReadOnly RowFooters As New SheetRowFooters
        Public ReadOnly Shortcuts As New ShortcutCollection
        Public AllowUserToAddMRows As Boolean = False

        Private mintFreezeColumns As Integer
        Private mintFreezeMRows As Integer
        Private mFreezeLine As GridLine = GridLine.Default
        Private mScrollBars As ScrollBars = ScrollBars.Both
        Private ReadOnly mHBar As New HScrollBar
        Private ReadOnly mVBar As New VScrollBar
        Private mintInit As Integer
        Private mintCurRow As Integer = 0, mintCurCol As Integer = 0

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            MRows = New MRowCollection(Me)
            BackColor = SystemColors.AppWorkspace
            mHBar.Visible = False
            mVBar.Visible = False
            AddHandler mHBar.ValueChanged, Sub() Invalidate()
            AddHandler mVBar.ValueChanged, Sub() Invalidate()
            Controls.Add(mHBar)
            Controls.Add(mVBar)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mintInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mintInit -= 1
            Relayout()
        End Sub

        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(ByVal value As TemplateData)
                mData = value
                Template = value.CreateTemplate()
            End Set
        End Property

        ''' <summary>The live template; assigning one (again) applies its layout to the rows.</summary>
        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(ByVal value As Template)
                mTemplate = value
                For Each r In mlstRows
                    FitRow(r)
                Next
                Relayout()
            End Set
        End Property

        Private Sub FitRow(ByVal r As MRow)
            Dim n = mTemplate.Columns.Count
            While r.Values.Count < n : r.Values.Add(Nothing) : End While
            If r.Values.Count > n Then r.Values.RemoveRange(n, r.Values.Count - n)
        End Sub

        Public Property MaxMRows As Integer
            Get
                Return mlstRows.Count
            End Get
            Set(ByVal value As Integer)
                While mlstRows.Count < value
                    Dim r As New MRow
                    FitRow(r)
                    mlstRows.Add(r)
                End While
                If mlstRows.Count > value Then mlstRows.RemoveRange(value, mlstRows.Count - value)
                Relayout()
            End Set
        End Property

        ''' <summary>The cell of the column whose template cell carries the key. While
        ''' AllowUserToAddMRows is on, a row past the end is added.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal key As String) As Cell
            Get
                Dim c = mTemplate.KeyIndex(key)
                If c < 0 Then Throw New ArgumentException("No cell with key " & key, "key")
                If row >= mlstRows.Count AndAlso AllowUserToAddMRows Then MaxMRows = row + 1
                If row < 0 OrElse row >= mlstRows.Count Then Throw New ArgumentOutOfRangeException("row")
                Return New Cell(Me, row, c)
            End Get
        End Property

        ''' <summary>Empties every cell; the rows stay.</summary>
        Public Sub Clear()
            For Each r In mlstRows
                For i = 0 To r.Values.Count - 1 : r.Values(i) = Nothing : Next
            Next
            Invalidate()
        End Sub

        Public Property FreezeColumns As Integer
            Get
                Return mintFreezeColumns
            End Get
            Set(ByVal value As Integer)
                mintFreezeColumns = value : Relayout()
            End Set
        End Property

        Public Property FreezeMRows As Integer
            Get
                Return mintFreezeMRows
            End Get
            Set(ByVal value As Integer)
                mintFreezeMRows = value : Relayout()
            End Set
        End Property

        Public Property FreezeLine As GridLine
            Get
                Return mFreezeLine
            End Get
            Set(ByVal value As GridLine)
                mFreezeLine = value : Invalidate()
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                mScrollBars = value : Relayout()
            End Set
        End Property

#Region "Layout"
        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return mTemplate.ColumnHeaders.RowHeights.Sum()
            End Get
        End Property

        Private ReadOnly Property FrozenCols As Integer
            Get
                Return Math.Min(mintFreezeColumns, mTemplate.Columns.Count)
            End Get
        End Property

        Private ReadOnly Property FrozenRows As Integer
            Get
                Return Math.Min(mintFreezeMRows, mlstRows.Count)
            End Get
        End Property

        Private Function FrozenWidth() As Integer
            Dim w = 0
            For c = 0 To FrozenCols - 1 : w += mTemplate.Columns(c).Width : Next
            Return w
        End Function

        Private Function ViewWidth() As Integer
            Return ClientSize.Width - If(mVBar.Visible, mVBar.Width, 0)
        End Function

        Private Function ViewHeight() As Integer
            Return ClientSize.Height - If(mHBar.Visible, mHBar.Height, 0)
        End Function

        Private Function VisibleScrollRows() As Integer
            Return Math.Max(1, (ViewHeight() - HeaderHeight - FrozenRows * mTemplate.MRowHeight) \ Math.Max(1, mTemplate.MRowHeight))
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Relayout()
        End Sub

        ''' <summary>Shows the scroll bars the content needs (as ScrollBars allows) and sets their ranges.</summary>
        Private Sub Relayout()
            If mintInit > 0 OrElse mHBar Is Nothing OrElse mTemplate Is Nothing Then Return
            Dim totalW = mTemplate.Columns.Sum(Function(c) c.Width)
            Dim totalH = HeaderHeight + mlstRows.Count * mTemplate.MRowHeight
            Dim blnH = False, blnV = False
            For pass = 1 To 2
                blnH = (mScrollBars And ScrollBars.Horizontal) <> 0 AndAlso totalW > ClientSize.Width - If(blnV, mVBar.Width, 0)
                blnV = (mScrollBars And ScrollBars.Vertical) <> 0 AndAlso totalH > ClientSize.Height - If(blnH, mHBar.Height, 0)
            Next
            mHBar.Visible = blnH
            mVBar.Visible = blnV
            mHBar.SetBounds(0, ClientSize.Height - mHBar.Height, ClientSize.Width - If(blnV, mVBar.Width, 0), mHBar.Height)
            mVBar.SetBounds(ClientSize.Width - mVBar.Width, 0, mVBar.Width, ClientSize.Height - If(blnH, mHBar.Height, 0))

            Dim scrollW = Math.Max(0, totalW - FrozenWidth())
            Dim viewW = Math.Max(1, ViewWidth() - FrozenWidth())
            mHBar.Minimum = 0
            mHBar.Maximum = Math.Max(0, scrollW - 1)
            mHBar.LargeChange = viewW
            mHBar.SmallChange = 20
            If mHBar.Value > Math.Max(0, scrollW - viewW) Then mHBar.Value = Math.Max(0, scrollW - viewW)

            Dim scrollRows = Math.Max(0, mlstRows.Count - FrozenRows)
            Dim vis = VisibleScrollRows()
            mVBar.Minimum = 0
            mVBar.Maximum = Math.Max(0, scrollRows - 1)
            mVBar.LargeChange = vis
            mVBar.SmallChange = 1
            If mVBar.Value > Math.Max(0, scrollRows - vis) Then mVBar.Value = Math.Max(0, scrollRows - vis)
            Invalidate()
        End Sub

        ''' <summary>Left edge of a column on screen (frozen columns fixed, the others scrolled).</summary>
        Private Function ColX(ByVal col As Integer) As Integer
            Dim x = 0
            If col < FrozenCols Then
                For c = 0 To col - 1 : x += mTemplate.Columns(c).Width : Next
                Return x
            End If
            x = FrozenWidth() - If(mHBar.Visible, mHBar.Value, 0)
            For c = FrozenCols To col - 1 : x += mTemplate.Columns(c).Width : Next
            Return x
        End Function

        Private Function HeaderY(ByVal row As Integer) As Integer
            Dim y = 0
            For r = 0 To row - 1 : y += mTemplate.ColumnHeaders.RowHeights(r) : Next
            Return y
        End Function

        ''' <summary>Top of an MRow on screen, or Nothing when scrolled above the view.</summary>
        Private Function RowY(ByVal row As Integer) As Integer?
            Dim h = mTemplate.MRowHeight
            If row < FrozenRows Then Return HeaderHeight + row * h
            Dim top = If(mVBar.Visible, mVBar.Value, 0)
            If row - FrozenRows < top Then Return Nothing
            Return HeaderHeight + (FrozenRows + row - FrozenRows - top) * h
        End Function
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim viewW = ViewWidth(), viewH = ViewHeight()
            Dim frzW = Math.Min(FrozenWidth(), viewW)
            Dim hdrH = Math.Min(HeaderHeight, viewH)
            Dim frzH = Math.Min(hdrH + FrozenRows * mTemplate.MRowHeight, viewH)
            ' Scrolled part first, the frozen parts over it.
            PaintBody(g, New Rectangle(frzW, frzH, viewW - frzW, viewH - frzH), False, False)
            PaintBody(g, New Rectangle(frzW, hdrH, viewW - frzW, frzH - hdrH), False, True)
            PaintBody(g, New Rectangle(0, frzH, frzW, viewH - frzH), True, False)
            PaintBody(g, New Rectangle(0, hdrH, frzW, frzH - hdrH), True, True)
            PaintHeader(g, New Rectangle(frzW, 0, viewW - frzW, hdrH), False)
            PaintHeader(g, New Rectangle(0, 0, frzW, hdrH), True)
            g.ResetClip()
            If mFreezeLine IsNot GridLine.Empty AndAlso mFreezeLine.mcolLine <> Color.Empty Then
                Using p As New Pen(mFreezeLine.mcolLine, 2)
                    If FrozenCols > 0 Then g.DrawLine(p, frzW, 0, frzW, viewH)
                    If FrozenRows > 0 Then g.DrawLine(p, 0, frzH, viewW, frzH)
                End Using
            End If
            If mHBar.Visible AndAlso mVBar.Visible Then
                g.FillRectangle(SystemBrushes.Control, viewW, viewH, ClientSize.Width - viewW, ClientSize.Height - viewH)
            End If
        End Sub

        Private Function ColumnsOf(ByVal blnFrozen As Boolean) As IEnumerable(Of Integer)
            If blnFrozen Then Return Enumerable.Range(0, FrozenCols)
            Return Enumerable.Range(FrozenCols, mTemplate.Columns.Count - FrozenCols)
        End Function

        Private Sub PaintHeader(ByVal g As Graphics, ByVal rc As Rectangle, ByVal blnFrozen As Boolean)
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            g.SetClip(rc)
            Dim hdr = mTemplate.ColumnHeaders
            Dim drawn As New HashSet(Of TRange)
            For Each c In ColumnsOf(blnFrozen)
                If mTemplate.Columns(c).Width <= 0 Then Continue For
                For r = 0 To hdr.RowHeights.Count - 1
                    If hdr.RowHeights(r) <= 0 Then Continue For
                    Dim m = hdr.MergeAt(c, r)
                    Dim cellRect As Rectangle
                    Dim hc As HeaderCell
                    If m Is Nothing Then
                        cellRect = New Rectangle(ColX(c), HeaderY(r), mTemplate.Columns(c).Width, hdr.RowHeights(r))
                        hc = hdr(c, r)
                    Else
                        If drawn.Contains(m) Then Continue For
                        drawn.Add(m)
                        Dim c2 = Math.Min(m.C2, mTemplate.Columns.Count - 1)
                        Dim x1 = ColX(m.C1), x2 = ColX(c2) + mTemplate.Columns(c2).Width
                        Dim y1 = HeaderY(m.R1), y2 = HeaderY(m.R2) + hdr.RowHeights(m.R2)
                        cellRect = New Rectangle(x1, y1, x2 - x1, y2 - y1)
                        hc = hdr(m.C1, m.R1)
                    End If
                    If cellRect.Width <= 0 OrElse cellRect.Height <= 0 Then Continue For
                    Using b As New SolidBrush(hc.BackColor)
                        g.FillRectangle(b, cellRect)
                    End Using
                    Using fb As New SolidBrush(hc.ForeColor), sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.EllipsisCharacter
                        g.DrawString(hc.Caption, If(hc.Font, Font), fb, cellRect, sf)
                    End Using
                    g.DrawRectangle(SystemPens.ControlDark, cellRect.X, cellRect.Y, cellRect.Width - 1, cellRect.Height - 1)
                Next
            Next
        End Sub

        Private Sub PaintBody(ByVal g As Graphics, ByVal rc As Rectangle, ByVal blnFrozenCols As Boolean, ByVal blnFrozenRows As Boolean)
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            g.SetClip(rc)
            Dim h = mTemplate.MRowHeight
            Dim rows = If(blnFrozenRows, Enumerable.Range(0, FrozenRows), Enumerable.Range(FrozenRows, mlstRows.Count - FrozenRows))
            For Each r In rows
                Dim y = RowY(r)
                If Not y.HasValue Then Continue For
                If y.Value > rc.Bottom Then Exit For
                Dim row = mlstRows(r)
                For Each c In ColumnsOf(blnFrozenCols)
                    Dim col = mTemplate.Columns(c)
                    If col.Width <= 0 Then Continue For
                    Dim cellRect As New Rectangle(ColX(c), y.Value, col.Width, h)
                    If cellRect.Right < rc.Left OrElse cellRect.Left > rc.Right Then Continue For
                    Dim tc = col.Cell
                    Using b As New SolidBrush(If(row.BackColor.IsEmpty, SystemColors.Window, row.BackColor))
                        g.FillRectangle(b, cellRect)
                    End Using
                    Dim ed = If(tc.Editor, New Editors.GridEditor)
                    Using fb As New SolidBrush(If(tc.Enabled, tc.ForeColor, tc.DisabledForeColor)), sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Alignment = If(ed.RightAligned, StringAlignment.Far, StringAlignment.Near)
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.EllipsisCharacter
                        Dim txtRect = Rectangle.Inflate(cellRect, -3, 0)
                        g.DrawString(ed.FormatValue(row.Values(c)), If(tc.Font, Font), fb, txtRect, sf)
                    End Using
                    g.DrawLine(SystemPens.ControlLight, cellRect.Right - 1, cellRect.Top, cellRect.Right - 1, cellRect.Bottom - 1)
                    g.DrawLine(SystemPens.ControlLight, cellRect.Left, cellRect.Bottom - 1, cellRect.Right - 1, cellRect.Bottom - 1)
                    If tc.mBorder IsNot Nothing AndAlso tc.mBorder.mStyle <> BorderLineStyle.None Then
                        Using p As New Pen(tc.mBorder.mcolLine)
                            If tc.mBorder.mStyle = BorderLineStyle.DashSmall Then p.DashPattern = New Single() {1, 2}
                            g.DrawRectangle(p, cellRect.X, cellRect.Y, cellRect.Width - 1, cellRect.Height - 1)
                        End Using
                    End If
                    If Focused AndAlso r = mintCurRow AndAlso c = mintCurCol Then
                        Using p As New Pen(SystemColors.Highlight, 2)
                            g.DrawRectangle(p, cellRect.X + 1, cellRect.Y + 1, cellRect.Width - 2, cellRect.Height - 2)
                        End Using
                    End If
                Next
            Next
        End Sub
#End Region

#Region "Mouse and keys"
        ''' <summary>
        ''' A click only moves the current cell. This stub opens no cell editor and takes no typed
        ''' input, so values change only through Cell.Value, whereas the ElTabelle grid lets the
        ''' user edit cells through their editors.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            For r = 0 To mlstRows.Count - 1
                Dim y = RowY(r)
                If Not y.HasValue OrElse e.Y < y.Value OrElse e.Y >= y.Value + mTemplate.MRowHeight Then Continue For
                If r >= FrozenRows AndAlso y.Value < HeaderHeight + FrozenRows * mTemplate.MRowHeight Then Continue For
                For c = 0 To mTemplate.Columns.Count - 1
                    Dim x = ColX(c)
                    If c >= FrozenCols AndAlso x < FrozenWidth() Then Continue For
                    If e.X >= x AndAlso e.X < x + mTemplate.Columns(c).Width Then
                        mintCurRow = r : mintCurCol = c
                        Invalidate()
                        Return
                    End If
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not mVBar.Visible Then Return
            Dim v = mVBar.Value - Math.Sign(e.Delta) * 3
            mVBar.Value = Math.Max(0, Math.Min(v, mVBar.Maximum - mVBar.LargeChange + 1))
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If Shortcuts.mdic.ContainsKey(keyData) Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim actions As MKeyAction() = Nothing
            If e.Handled OrElse Not Shortcuts.mdic.TryGetValue(e.KeyData, actions) Then Return
            For Each a In actions
                If a = MKeyAction.NextCell Then MoveNextCell()
            Next
            e.Handled = True
        End Sub

        ''' <summary>Current cell to the next visible column, wrapping to the next row.</summary>
        Private Sub MoveNextCell()
            If mlstRows.Count = 0 OrElse mTemplate.Columns.Count = 0 Then Return
            Dim r = mintCurRow, c = mintCurCol
            For i = 1 To mlstRows.Count * mTemplate.Columns.Count
                c += 1
                If c >= mTemplate.Columns.Count Then c = 0 : r = (r + 1) Mod mlstRows.Count
                If mTemplate.Columns(c).Width > 0 Then Exit For
            Next
            mintCurRow = r : mintCurCol = c
            ' Bring it into view.
            If mVBar.Visible AndAlso r >= FrozenRows Then
                Dim idx = r - FrozenRows
                If idx < mVBar.Value Then mVBar.Value = idx
                If idx >= mVBar.Value + VisibleScrollRows() Then mVBar.Value = Math.Min(idx - VisibleScrollRows() + 1, Math.Max(0, mVBar.Maximum - mVBar.LargeChange + 1))
            End If
            If mHBar.Visible AndAlso c >= FrozenCols Then
                Dim x = ColX(c), w = mTemplate.Columns(c).Width
                Dim maxV = Math.Max(0, mHBar.Maximum - mHBar.LargeChange + 1)
                If x < FrozenWidth() Then mHBar.Value = Math.Max(0, Math.Min(maxV, mHBar.Value - (FrozenWidth() - x)))
                If x + w > ViewWidth() Then mHBar.Value = Math.Max(0, Math.Min(maxV, mHBar.Value + (x + w - ViewWidth())))
            End If
            Invalidate()
        End Sub
#End Region

    End Class

#End Region

End Namespace

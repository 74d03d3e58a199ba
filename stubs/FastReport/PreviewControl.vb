' Stand-in for FastReport.Preview.PreviewControl: shows a prepared report as plain text under a
' toolbar whose items (DotNetBar ButtonItem stand-ins) are mirrored on a ToolStrip.
Imports FastReport.DevComponents.DotNetBar

Namespace Preview

    Public Class PreviewToolBar
        Public ReadOnly Property Items As New SubItemsCollection(Me)
        Public Event ItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Friend ReadOnly Strip As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly Map As New Dictionary(Of ButtonItem, ToolStripItem)
        Private ReadOnly Shown As New Dictionary(Of ButtonItem, String)
        Private Built As Integer = -1

        Friend Sub OnItemClick(ByVal item As ButtonItem)
            RaiseEvent ItemClick(item, EventArgs.Empty)
        End Sub

        ''' <summary>Rebuilds the strip after items were added, then copies each item's state.</summary>
        Friend Sub Sync()
            If Built <> SubItemsCollection.Version Then
                Built = SubItemsCollection.Version
                Map.Clear()
                Shown.Clear()
                Strip.Items.Clear()
                AddItems(Items, Strip.Items, True)
            End If
            For Each P In Map
                Dim B = P.Key, T = P.Value
                Dim State = String.Join("|", B.Text, B.Tooltip, B.Image?.GetHashCode, B.Enabled, B.Visible, B.Checked, B.ItemAlignment, B.ButtonStyle)
                If Shown.ContainsKey(B) AndAlso Shown(B) = State Then Continue For
                Shown(B) = State
                T.Text = B.Text
                T.ToolTipText = B.Tooltip
                T.Image = B.Image
                T.Enabled = B.Enabled
                T.Available = B.Visible
                T.Alignment = If(B.ItemAlignment = eItemAlignment.Far, ToolStripItemAlignment.Right, ToolStripItemAlignment.Left)
                If TypeOf T Is ToolStripMenuItem Then
                    CType(T, ToolStripMenuItem).Checked = B.Checked
                Else
                    T.DisplayStyle = If(B.Image Is Nothing OrElse B.ButtonStyle = eButtonStyle.ImageAndText, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
                    If TypeOf T Is ToolStripButton Then CType(T, ToolStripButton).Checked = B.Checked
                End If
            Next
        End Sub
        Private Sub AddItems(ByVal list As SubItemsCollection, ByVal target As ToolStripItemCollection, ByVal top As Boolean)
            For Each B In list
                Dim item = B
                Dim T As ToolStripItem
                If Not top Then
                    Dim M As New ToolStripMenuItem
                    AddItems(B.SubItems, M.DropDownItems, False)
                    AddHandler M.Click, Sub() If item.SubItems.Count = 0 Then item.RaiseClick()
                    T = M
                ElseIf B.SubItems.Count = 0 Then
                    T = New ToolStripButton
                    AddHandler T.Click, Sub() item.RaiseClick()
                ElseIf B.AutoExpandOnClick Then
                    Dim D As New ToolStripDropDownButton
                    AddItems(B.SubItems, D.DropDownItems, False)
                    T = D
                Else
                    Dim S As New ToolStripSplitButton
                    AddItems(B.SubItems, S.DropDownItems, False)
                    AddHandler S.ButtonClick, Sub() item.RaiseClick()
                    T = S
                End If
                If B.BeginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator)
                target.Add(T)
                Map(B) = T
            Next
        End Sub
    End Class

    Public Class PreviewControl : Inherits UserControl
        Private ReadOnly Box As New TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False,
            .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .BackColor = Color.White,
            .Font = New Font(FontFamily.GenericMonospace, 9)}
        Private WithEvents Tmr As New Timer With {.Interval = 250, .Enabled = True}
        Private _Report As Report

        Public ReadOnly Property ToolBar As New PreviewToolBar
        Public Property UIStyle As Utils.UIStyle
        ''' <summary>
        ''' Only stored in this stub: every toolbar item is shown whatever the flags, while in
        ''' FastReport these flags choose which preview buttons appear.
        ''' </summary>
        Public Property Buttons As PreviewButtons = PreviewButtons.All
        ''' <summary>
        ''' FastScrolling, PageOffset and UIStyle are only stored here and change nothing in the
        ''' plain text view.
        ''' </summary>
        Public Property FastScrolling As Boolean
        Public Property PageOffset As Point
        Public Property SaveInitialDirectory As String

        ''' <summary>The report shown; setting it shows its prepared text.</summary>
        Public Property Report As Report
            Get
                Return _Report
            End Get
            Set(ByVal value As Report)
                _Report = value
                Box.Text = If(value Is Nothing, "", value.PreparedText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
            End Set
        End Property
        Public Sub New()
            Controls.Add(Box)
            Controls.Add(ToolBar.Strip)
            With ToolBar.Items
                Dim B = New ButtonItem("btnPrint", "Print")
                AddHandler B.Click, Sub() PrintText()
                .Add(B)
                ' The program hides Open; it has no stand-in action.
                .Add(New ButtonItem("btnOpen", "Open"))
                Dim Save As New ButtonItem("btnSave", "Save") With {.AutoExpandOnClick = True}
                For Each F In {"Pdf:pdf", "RichText:rtf", "Xlsx:xlsx", "Xls:xls", "Docx:docx", "Pptx:pptx", "Ods:ods", "Odt:odt",
                               "Xml:xml", "Xaml:xaml", "Html:html", "Mht:mht", "Image:png", "Svg:svg", "Text:txt", "Zpl:zpl", "Ppml:ppml", "PS:ps"}
                    Dim Ext = F.Split(":"c)(1)
                    B = New ButtonItem(F.Split(":"c)(0), F.Split(":"c)(0) & "...")
                    AddHandler B.Click, Sub() ExportText(Ext)
                    Save.SubItems.Add(B)
                Next
                .Add(Save)
                ' E-mail, designer and watermark have no stand-in action.
                .Add(New ButtonItem("btnEmail", "Email"))
                .Add(New ButtonItem("btnEmailMapi", "Email (MAPI)"))
                .Add(New ButtonItem("btnEdit", "Edit"))
                .Add(New ButtonItem("btnWatermark", "Watermark"))
                B = New ButtonItem("btnClose", "Close")
                AddHandler B.Click, Sub() FindForm()?.Close()
                .Add(B)
            End With
        End Sub

        Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
            ToolBar.Sync()
        End Sub
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ToolBar.Sync()
            MyBase.OnLoad(e)
        End Sub
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Tmr.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim B = FindShortcut(ToolBar.Items, keyData)
            If B IsNot Nothing Then
                B.RaiseClick()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
        Private Function FindShortcut(ByVal list As SubItemsCollection, ByVal key As Keys) As ButtonItem
            For Each B In list
                If B.Visible AndAlso B.Enabled AndAlso B.Shortcuts.Contains(CType(key, eShortcut)) Then Return B
                Dim S = FindShortcut(B.SubItems, key)
                If S IsNot Nothing Then Return S
            Next
            Return Nothing
        End Function

        Private Sub ExportText(ByVal ext As String)
            Using D As New SaveFileDialog With {.Filter = $"*.{ext}|*.{ext}", .DefaultExt = ext, .InitialDirectory = If(SaveInitialDirectory, "")}
                ' Every export format writes the same UTF-8 plain text and only the extension
                ' differs, unlike FastReport, which writes a file in the chosen format.
                If D.ShowDialog(Me) = DialogResult.OK Then IO.File.WriteAllText(D.FileName, Box.Text, System.Text.Encoding.UTF8)
            End Using
        End Sub
        Private Sub PrintText()
            Dim lines = Box.Lines, n As Integer = 0
            Try
                Using D As New Printing.PrintDocument, P As New PrintDialog With {.Document = D, .UseEXDialog = True}
                    If P.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    AddHandler D.PrintPage,
                        Sub(s, e)
                            ' Printing writes the text lines in the monospace box font, as many as
                            ' fit between the margins per page, not FastReport's rendered pages.
                            Dim h = Box.Font.GetHeight(e.Graphics), y As Single = e.MarginBounds.Top
                            While n < lines.Length AndAlso y + h <= e.MarginBounds.Bottom
                                e.Graphics.DrawString(lines(n), Box.Font, Brushes.Black, e.MarginBounds.Left, y)
                                y += h
                                n += 1
                            End While
                            e.HasMorePages = n < lines.Length
                        End Sub
                    D.Print()
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub
    End Class
End Namespace

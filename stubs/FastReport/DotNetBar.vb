' Stand-in for the DevComponents DotNetBar toolbar items that FastReport's preview toolbar uses
' (FastReport.DevComponents.DotNetBar): ButtonItem, its item list and enums.
Namespace DevComponents.DotNetBar

    Public Enum eButtonStyle
        ''' <summary>
        ''' Only three styles exist in this stub; DotNetBar's enum has more.
        ''' </summary>
        [Default]
        ImageAndText
        TextOnlyAlways
    End Enum
    Public Enum eItemAlignment
        Near
        Far
    End Enum
    ''' <summary>Values are the WinForms key combinations they stand for.</summary>
    Public Enum eShortcut
        None = 0
        ''' <summary>
        ''' Only two shortcuts exist in this stub, while DotNetBar defines many; any other key
        ''' combination cast to eShortcut matches no item.
        ''' </summary>
        CtrlP = Keys.Control Or Keys.P
    End Enum

    Public Class ButtonItem
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Tooltip As String = ""
        Public Property Image As Image
        Public Property ImageFixedSize As Size
        Public Property ButtonStyle As eButtonStyle = eButtonStyle.Default
        Public Property ItemAlignment As eItemAlignment = eItemAlignment.Near
        Public Property BeginGroup As Boolean
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Checked As Boolean
        Public Property AutoExpandOnClick As Boolean
        Public ReadOnly Property SubItems As New SubItemsCollection(Me)
        Public ReadOnly Property Shortcuts As New List(Of eShortcut)
        ''' <summary>The list holding this item.</summary>
        Friend Property Parent As SubItemsCollection

        Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String, ByVal text As String)
            Me.Name = name
            Me.Text = text
        End Sub

        ''' <summary>Raises Click, then the ItemClick of the toolbar holding the item.</summary>
        Public Sub RaiseClick()
            If Not Enabled Then Exit Sub
            RaiseEvent Click(Me, EventArgs.Empty)
            Dim L = Parent
            While L IsNot Nothing
                If TypeOf L.Owner Is Preview.PreviewToolBar Then
                    CType(L.Owner, Preview.PreviewToolBar).OnItemClick(Me)
                    Exit While
                End If
                L = If(TypeOf L.Owner Is ButtonItem, CType(L.Owner, ButtonItem).Parent, Nothing)
            End While
        End Sub
    End Class

    ''' <summary>Items by index or by Name (Nothing when absent).</summary>
    Public Class SubItemsCollection : Implements IEnumerable(Of ButtonItem)
        Private ReadOnly List As New List(Of ButtonItem)
        Friend ReadOnly Property Owner As Object
        ''' <summary>Counts Add calls of every list, so the toolbar knows when to rebuild.</summary>
        Friend Shared Property Version As Integer

        Friend Sub New(ByVal owner As Object)
            Me.Owner = owner
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As ButtonItem
            Get
                Return List(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal name As String) As ButtonItem
            Get
                Return List.Find(Function(b) b.Name.Equals(name))
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Public Sub Add(ByVal item As ButtonItem)
            Add(item, List.Count)
        End Sub
        Public Sub Add(ByVal item As ButtonItem, ByVal index As Integer)
            List.Insert(Math.Min(index, List.Count), item)
            item.Parent = Me
            Version += 1
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of ButtonItem) Implements IEnumerable(Of ButtonItem).GetEnumerator
            Return List.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class
End Namespace

Namespace Utils
    Public Enum UIStyle
        Office2007Blue
        VisualStudio2010
    End Enum
End Namespace

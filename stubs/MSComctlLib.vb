' Stand-in for the ActiveX ListView of the Windows common controls (AxMSComctlLib.AxListView and
' MSComctlLib), which is not to be had here: a Windows Forms ListView in a details view with the
' members that the program calls.
Namespace MSComctlLib

    Public Class ListItem
        Private ReadOnly m_Item As ListViewItem

        Friend Sub New(ByVal Item As ListViewItem)
            m_Item = Item
        End Sub

        ''' <summary>
        ''' Column n of the row; setting a column past the last one adds the columns between.
        ''' </summary>
        Public Property SubItems(ByVal Index As Short) As String
            Get
                Return m_Item.SubItems(Index).Text
            End Get
            Set(ByVal Value As String)
                Do While m_Item.SubItems.Count <= Index
                    m_Item.SubItems.Add("")
                Loop
                m_Item.SubItems(Index).Text = Value
            End Set
        End Property
    End Class

    Public Class ListItems
        Private ReadOnly m_View As ListView

        Friend Sub New(ByVal View As ListView)
            m_View = View
        End Sub

        ''' <summary>
        ''' Index is 1-based, as are all indexes of the ActiveX control.
        ''' </summary>
        Public Function Add(Optional ByVal Index As Object = Nothing, Optional ByVal Key As Object = Nothing, Optional ByVal Text As Object = Nothing) As ListItem
            Dim nIndex As Integer = If(Index Is Nothing, m_View.Items.Count, CInt(Index) - 1)
            Return New ListItem(m_View.Items.Insert(nIndex, CStr(Text)))
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As ListItem
            Get
                Return New ListItem(m_View.Items(CInt(Index) - 1))
            End Get
        End Property
    End Class

End Namespace

Namespace AxMSComctlLib

    Public Class AxListView
        Inherits ListView
        Implements ISupportInitialize

        Public ReadOnly ListItems As MSComctlLib.ListItems

        ''' <summary>
        ''' The design-time state of the ActiveX control; the stand-in takes Nothing.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Sub New()
            View = System.Windows.Forms.View.Details
            Columns.Add("Statistic", 250)
            Columns.Add("Value", 100)
            ListItems = New MSComctlLib.ListItems(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library), which is
' not on this machine and no registry serves: only the members that RENLETO calls.
Imports System.Globalization

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Enum FormShowConstants
        Modeless = 0
        Modal = 1
    End Enum

    Public Module Support

        ''' <summary>
        ''' VB6 Format: "ddddd" is the short date of the current culture and "hh" the 24-hour
        ''' hour; numeric text is formatted as the number it holds.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If TypeOf Expression Is String AndAlso IsNumeric(Expression) Then Expression = CDec(Expression)
            If TypeOf Expression Is Date Then
                Style = Style.Replace("ddddd", CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
                If Style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) < 0 Then Style = Style.Replace("hh", "HH")
            End If
            Return Strings.Format(Expression, Style)
        End Function

        Public Sub ShowForm(ByVal Form As Form, Optional ByVal Modal As FormShowConstants = FormShowConstants.Modeless, Optional ByVal OwnerForm As Form = Nothing)
            If Modal = FormShowConstants.Modal Then
                Form.ShowDialog(OwnerForm)
            Else
                Form.Show(OwnerForm)
            End If
        End Sub

    End Module

    ''' <summary>
    ''' A VB6 control array of menu items: one Click event for all of its members.
    ''' </summary>
    Public Class ToolStripMenuItemArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mdicItems As New Dictionary(Of ToolStripMenuItem, Short)

        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal Item As ToolStripMenuItem, ByVal Index As Short)
            If Not mdicItems.ContainsKey(Item) Then AddHandler Item.Click, AddressOf Item_Click
            mdicItems(Item) = Index
        End Sub

        Public Function GetIndex(ByVal Item As ToolStripMenuItem) As Short
            Return mdicItems(Item)
        End Function

        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A VB6 control array of labels, read by index.
    ''' </summary>
    Public Class LabelArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mdicLabels As New Dictionary(Of Short, Label)

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal Item As Label, ByVal Index As Short)
            mdicLabels(Index) = Item
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As Label
            Get
                Return mdicLabels(Index)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

' Stand-in for the VB6 control arrays of Microsoft.VisualBasic.Compatibility (LabelArray and
' ButtonArray), which are neither on NuGet nor in Mono. Only the members that the designers and
' JoyConfigForm call: New(container), SetIndex, GetIndex, the default Item and the Click event.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Keeps each control under the index the designer gives it, and raises Click for a click on
    ''' any of them, with that control as the sender.
    ''' </summary>
    Public MustInherit Class ControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly Members As New Dictionary(Of Short, T)

        Public Event Click As EventHandler

        Protected Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal Item As T, ByVal Index As Short)
            Members(Index) = Item
            AddHandler Item.Click, AddressOf MemberClick
        End Sub

        Public Function GetIndex(ByVal Item As T) As Short
            For Each Member As KeyValuePair(Of Short, T) In Members
                If Member.Value Is Item Then Return Member.Key
            Next
            Return -1
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return Members(Index)
            End Get
        End Property

        Private Sub MemberClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelArray
        Inherits ControlArray(Of Label)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class ButtonArray
        Inherits ControlArray(Of Button)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class
End Namespace

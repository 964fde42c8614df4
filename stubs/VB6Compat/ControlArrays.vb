' Stand-in of the VB6 compatibility library's control arrays: controls of one kind that a form reaches
' by index, as VB6 did, and the events of its members raised once for the whole array.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms

Public MustInherit Class BaseControlArray(Of T As Control)
    Inherits Component
    Implements ISupportInitialize

    Private ReadOnly Members As New Dictionary(Of Short, T)

    Protected Sub New(Container As IContainer)
        Container.Add(Me)
    End Sub

    Public Sub SetIndex(o As T, Index As Short)
        Members(Index) = o
        HookUpEvents(o)
    End Sub

    Public Function GetIndex(o As T) As Short
        For Each Member As KeyValuePair(Of Short, T) In Members
            If Member.Value Is o Then Return Member.Key
        Next
        Throw New ArgumentException("The control is not a member of this array.")
    End Function

    ''' <summary>The member at Index; an index that was never set throws.</summary>
    Default Public ReadOnly Property Item(Index As Short) As T
        Get
            Return Members(Index)
        End Get
    End Property

    ''' <summary>Passes the member's events on as the array's, with the member as sender.</summary>
    Protected Overridable Sub HookUpEvents(o As T)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class RadioButtonArray
    Inherits BaseControlArray(Of RadioButton)

    Public Event CheckedChanged As EventHandler

    Public Sub New(Container As IContainer)
        MyBase.New(Container)
    End Sub

    Protected Overrides Sub HookUpEvents(o As RadioButton)
        AddHandler o.CheckedChanged, Sub(sender, e) RaiseEvent CheckedChanged(sender, e)
    End Sub
End Class

Public Class CheckBoxArray
    Inherits BaseControlArray(Of CheckBox)

    Public Event CheckStateChanged As EventHandler

    Public Sub New(Container As IContainer)
        MyBase.New(Container)
    End Sub

    Protected Overrides Sub HookUpEvents(o As CheckBox)
        AddHandler o.CheckStateChanged, Sub(sender, e) RaiseEvent CheckStateChanged(sender, e)
    End Sub
End Class

Public Class LabelArray
    Inherits BaseControlArray(Of Label)

    Public Sub New(Container As IContainer)
        MyBase.New(Container)
    End Sub
End Class

Public Class TextBoxArray
    Inherits BaseControlArray(Of TextBox)

    Public Sub New(Container As IContainer)
        MyBase.New(Container)
    End Sub
End Class

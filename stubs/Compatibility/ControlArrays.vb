' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not on this
' machine. It holds only the control arrays that frmMain declares, with the members that frmMain calls.
Namespace VB6
    Public MustInherit Class BaseControlArray
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            Container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray
        Private ReadOnly Labels As New System.Collections.Generic.Dictionary(Of Short, System.Windows.Forms.Label)

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub

        ' The designer sets no label at an index, so a label is made the first time its index is read.
        Default Public ReadOnly Property Item(ByVal Index As Short) As System.Windows.Forms.Label
            Get
                If Not Labels.ContainsKey(Index) Then Labels(Index) = New System.Windows.Forms.Label
                Return Labels(Index)
            End Get
        End Property
    End Class
End Namespace

' Provides a sealed component that creates its own child container at construction and, when a
' container is passed in, registers itself there so it is disposed along with it.
Imports System.ComponentModel

Friend NotInheritable Class ComponentHost
    Inherits Component

    Private components As IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (Not Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        Finally
            ' Runs in Finally so base cleanup happens even if disposing the child container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New Container()
    End Sub

End Class

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UStripChart
    Inherits System.Windows.Forms.UserControl
    Implements IStripChart

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base control is still disposed if disposing the component
        ' list throws.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'Default graph

    'Traces defaults

    'Critical section

    'Members

    'Graph properties

    'Trace properties

    'Show Grid lines

    'Draw grid on top of trace

    ''' <summary>
    ''' Auto-implemented, so it reads 0 until assigned; a real zero reading can't be told apart from
    ''' no value.
    ''' </summary>
    Public Property MeasurementValue() As Double

    ''' <summary>
    ''' This is a zero-based index, so 2 picks the third entry of the list it indexes. It must stay
    ''' below that list's length.
    ''' </summary>
    Private Const DEFAULT_SPAN_INDEX As Integer = 2

#Region " Platform Invoke Declarations "
    ''' <summary>
    ''' Win32 HideCaret only hides a caret owned by the given window, and it returns zero on
    ''' failure. Hiding is cumulative: each successful call needs its own ShowCaret before the caret
    ''' reappears.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" Alias "HideCaret" (ByVal hwnd As Integer) As Integer
#End Region 'Platform Invoke Declarations
End Class

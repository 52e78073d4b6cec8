Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Math
Imports IO = System.IO
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates and wires every control declared below, so any constructor code
    ''' that touches them must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Le lecteur audio du bouton btnAudio ("Lire le chapitre en cours").
        player = New WMPLib.WindowsMediaPlayer
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws;
        ' otherwise the window handle would not be released.
        Try
            ' When disposing is False the call comes from the finalizer and managed objects must
            ' not be touched. components stays Nothing if the designer added no container-held
            ' component.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form

    Friend WithEvents CréerUnTamponDeRéférencestitresToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Starts as an empty string, so readers never see Nothing before the first assignment. It is
    ''' Public, so any other class can read or overwrite it.
    ''' </summary>
    Public leversetencours As String = ""

End Class

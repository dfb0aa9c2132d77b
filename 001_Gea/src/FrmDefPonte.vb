Imports System.Data.SQLite
Imports it.zenvozo.base
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmDefPonte
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public, unlike the other state fields, so code outside the form can read or replace it; it
    ''' is Nothing until assigned.
    ''' </summary>
    Public impianto As ClsImpRad
    Private ponte As ClsPonteRD

    ''' <summary>
    ''' Current version for undo and redo, capped by IDversMax (FrmDefPonte.Materiali.vb); it starts at 0
    ''' until assigned.
    ''' </summary>
    Private IDvers As Integer

    Private grafica As clsGrafRD
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. The VB = and &lt;&gt; operators
    ''' treat the two alike, but calling a member such as Length on Nothing raises a
    ''' NullReferenceException.
    ''' </summary>
    Private catMat As String
    Private provDato As String 'provenienza dei dati: libreria locale, azienda o libreria esterna
    Private iIni As Integer
    Private iIniStrutt As Integer
    ''' <summary>
    ''' A Byte holds only 0 to 255, so storing a larger ID raises an OverflowException instead of
    ''' wrapping; 256 does not become 0.
    ''' </summary>
    Private bUte As Byte 'contiene l'ID del radiobutton opzione Ute codice 115156
    'CATALOGO MATERIALI
    Private IDmat As Integer
    'Definizione dei parametri per la definizione della struttura della ponte
    Private indOrizz As Integer
    Private indVert As Integer
    'Parametri per navigazione grafica
    ''' <summary>
    ''' Wimg and Himg start at 0 until assigned, so dividing by them first gives
    ''' DivideByZeroException with the \ operator, or Infinity or NaN with the / operator.
    ''' </summary>
    Private Wimg As Integer
    Private Himg As Integer
End Class

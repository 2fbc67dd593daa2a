Option Explicit On
Option Strict On
Option Infer Off

Imports System.Collections.ObjectModel


''' <summary>
''' Enthält die Parameter für eine Funktion.
''' </summary>
''' <remarks></remarks>
Public Class BxFunctionParameterList
    Inherits System.Collections.ObjectModel.Collection(Of BxFunctionParameter)

#Region " Konstruktor "

    ''' <summary>
    ''' Enthält neue funktionsparameter
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

#End Region

#Region " Methoden "

    ''' <summary>
    ''' Fügt ein Funktionsparameter hinzu.
    ''' </summary>
    ''' <param name="decl">Die Deklaratorinfo.</param>
    ''' <param name="decltyp">Der Typ.</param>
    ''' <remarks></remarks>
    Public Overloads Sub Add(ByVal decl As DeclaratorInfo, ByVal decltyp As BxTypeNode)
        ' Wraps the pair in a new BxFunctionParameter. Overloads keeps the inherited Add(item)
        ' available alongside this one.
        Me.Add(New BxFunctionParameter(decl, decltyp))
    End Sub

    ''' <summary>
    ''' Führt eine Aktion für jeden Eintrag der Liste durch.
    ''' </summary>
    ''' <param name="ParamterCallback">Der Aufruf.</param>
    ''' <remarks></remarks>
    Public Sub ForEach(ByVal ParamterCallback As Action(Of BxFunctionParameter))
        ' Runs in list order and never calls back on an empty list. Adding or removing items
        ' inside the callback makes the enumeration throw InvalidOperationException.
        For Each e As BxFunctionParameter In Me
            ParamterCallback(e)
        Next
    End Sub

#End Region

End Class

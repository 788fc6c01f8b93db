Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' CForms declares no fields, enumerations or methods, since every region below is empty, so it
''' exposes nothing callable.
''' </summary>
Public Class CForms

#Region " strutture dati "

#End Region

#Region "enumerazioni"

#End Region

#Region "variabili globali private"

#End Region

#Region "funzioni e procedure publiche e private"

#End Region

End Class

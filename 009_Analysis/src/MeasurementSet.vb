' Groups header, footer, total and three numbered DataPoint entries with state flags for one
' measurement set. The constructor names each point from the string table and seeds First, Second
' and Third with keyValues(0), so a new instance starts locked, hidden, unmodified and with
' UseFirst set. IsActiveMatch then tests that same key string against whichever of First or Second
' UseFirst selects.
Imports System.ComponentModel

Public Class MeasurementSet
  Public Header As New DataPoint
  Public Footer As New DataPoint
  Public IsLocked As Boolean
  Public Total As New DataPoint
  Public IsVisible As Boolean
  Public IsReadOnly As Boolean
  Public IsModified As Boolean
  Public Label As String = StringTable.jq(8343)
  Public First As New DataPoint
  Public Second As New DataPoint
  Public Third As New DataPoint
  Public UseFirst As Boolean
  Public HasChanges As Boolean = False
  Public Level As Integer = 1
  ''' <summary>
  ''' Third is never consulted, and a selected point that is Nothing gives False. On a fresh
  ''' instance First.Value is keyValues(0), the very string searched for, so the property returns
  ''' True.
  ''' </summary>
  Public ReadOnly Property IsActiveMatch() As Boolean
    Get
      If UseFirst = True Then
        If IsNothing(First) = False Then Return First.Value.Contains(StringTable.jq(35846))
      Else
        If IsNothing(Second) = False Then Return Second.Value.Contains(StringTable.jq(35846))
      End If
      Return False
    End Get
  End Property
  ''' <summary>
  ''' Starts empty, and the constructor adds no entries.
  ''' </summary>
  Public Lookup As New Dictionary(Of String, DataPoint)
  Dim keyValues() As String = {StringTable.jq(35846), StringTable.jq(35835)}
  ''' <summary>
  ''' The first six entries are the keys the constructor gives as names to Header, Footer, Total,
  ''' First, Second and Third, in that order.
  ''' </summary>
  Dim keySet() As String = {StringTable.jq(6673), StringTable.jq(6710), StringTable.jq(78117), StringTable.jq(78260), StringTable.jq(78273), StringTable.jq(78286), StringTable.jq(57739), StringTable.jq(12223), StringTable.jq(6789), StringTable.jq(12230), StringTable.jq(6653), StringTable.jq(78455), StringTable.jq(21137), StringTable.jq(78490), StringTable.jq(78529), StringTable.jq(78542), StringTable.jq(78555), StringTable.jq(78570), StringTable.jq(78577), StringTable.jq(78592), StringTable.jq(78601), StringTable.jq(78616), StringTable.jq(78633), StringTable.jq(6809), StringTable.jq(57748), StringTable.jq(57852), StringTable.jq(57845), StringTable.jq(78648), StringTable.jq(78712), StringTable.jq(78678), StringTable.jq(78695), StringTable.jq(78661), StringTable.jq(78464), StringTable.jq(78481), StringTable.jq(78497), StringTable.jq(78512)}
  Public Sub New()
    MyBase.New()
    'REM as of Jan 2023
    '  now report  "group"  could be Database or "AddOn", as a unit
    '    which contains  several series
    Label = StringTable.jq(8343)
    'move from cReport Setting to key to id stringKey, 2021 Aug 19
    IsLocked = True
    IsModified = False
    Total.Name = StringTable.jq(78117)
    Total.Description = ""
    Header.Name = StringTable.jq(6673)
    Footer.Name = StringTable.jq(6710)
    IsVisible = False
    IsReadOnly = False
    UseFirst = True
    First.Name = StringTable.jq(78260) 'from DB
    First.Description = ""
    First.Value = keyValues(0)
    Second.Name = StringTable.jq(78273) 'to DB
    Second.Description = ""
    Second.Value = keyValues(0)
    Third.Name = StringTable.jq(78286) 'to DB
    Third.Description = ""
    Third.Value = keyValues(0)
    HasChanges = False
  End Sub
End Class

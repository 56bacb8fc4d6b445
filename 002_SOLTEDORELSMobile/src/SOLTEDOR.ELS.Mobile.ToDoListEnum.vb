''' <summary>
''' Values are powers of two; 8 is unused.
''' </summary>
Public Enum ToDoElementState
  ''' <summary>
  ''' Neue Daten, noch nicht ausgetauscht
  ''' </summary>
  PCWROTEDATA = 1
  ''' <summary>
  ''' Same value as PCWROTEDATA, so ToString of 1 may return either name.
  ''' </summary>
  NEWDATA = 1
  ''' <summary>
  ''' Die Daten wurden aus der Datenbank gelesen.
  ''' </summary>
  PCREADDATA = 2
  ''' <summary>
  ''' Daten die von der ELS gelesen wurden.
  ''' </summary>
  PCREADEVENTS = 4
  ''' <summary>
  ''' Die Daten wurden in die Datenbank geschrieben.
  ''' </summary>
  PDAWROTEDATA = 16
  ''' <summary>
  ''' Die Daten wurden aus der ELS gelesen.
  ''' </summary>
  PDAREADDATA = 32
  ''' <summary>
  ''' Ereignisse vom lokalen PC
  ''' </summary>
  PDAEVENTS = 64
End Enum

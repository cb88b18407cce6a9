' Remembers each form's position and size between runs in a small XML file per form under the
' user's application data path. LoadFormLocationSize reads the settings through ClassLayout,
' applies them, and writes the form's current bounds first when no file exists.
' SaveFormLocationSize writes the current bounds back and stores 5000 in every field to mark a
' maximized window. ClassSetting is a name/value pair, and ClassLayout turns a list of them into
' Setting elements with name and value attributes and back.
Imports System.IO
Imports System.Text

Public Class ClassWindowLocation

    Public Shared Sub LoadFormLocationSize(ByRef form As Form, Optional Prefix As String = "")
        Try
            ' The file name is prefix + form name + "-PositionSize.xml", so the same form called
            ' with prefix "A" and with no prefix keeps two separate layouts.
            Dim filename As String = Path.Combine(Application.UserAppDataPath, Prefix + form.Name + "-PositionSize.xml")
            Dim layout As New ClassLayout(filename)
            Dim settings As List(Of ClassSetting) = layout.Load()
            ' Load returns an empty list when the file is missing, so the form's current bounds
            ' are saved at once and the file exists on the next start.
            If settings.Count = 0 Then
                settings.Add(New ClassSetting("PositionX", form.Location.X))
                settings.Add(New ClassSetting("PositionY", form.Location.Y))
                settings.Add(New ClassSetting("Width", form.Size.Width))
                settings.Add(New ClassSetting("Height", form.Size.Height))
                layout.Save(settings)
            End If
            'Variablen nach Start (Standardeinstellungen)
            Dim x As Integer                'Erste Fensterposition in X-Richtung
            Dim y As Integer                'Erste Fensterposition in Y-Richtung
            Dim w As Integer                'Fensterbreite
            Dim h As Integer                'Fensterhöhe
            ' The position check runs on every pass, so the form is updated with partly read
            ' values until the last setting is read; with the usual order, the final pass applies
            ' all four saved numbers.
            For Each s As ClassSetting In settings
                Select Case s._name
                    Case "PositionX"
                        ' Int32.Parse throws on a non-numeric value, and the general Catch below
                        ' reports that as a loading error.
                        x = Int32.Parse(s._value)
                    Case "PositionY"
                        y = Int32.Parse(s._value)
                    Case "Width"
                        w = Int32.Parse(s._value)
                    Case "Height"
                        h = Int32.Parse(s._value)
                End Select
                'Last-Position ermitteln und einstellen
                If (x = 5000) Then
                    form.WindowState = FormWindowState.Maximized
                Else
                    ' A saved X of 0 or less keeps the form's default start position, so a window
                    ' saved at the left screen edge is not restored.
                    If (x > 0) Then
                        ' Manual start position is required, or Windows Forms ignores the Location
                        ' set before the form is shown.
                        form.StartPosition = FormStartPosition.Manual
                        form.Location = New System.Drawing.Point(x, y)
                        form.Size = New System.Drawing.Size(w, h)
                    End If
                End If
            Next
        Catch ex As System.IO.FileNotFoundException
            'Keine Last-Position-Datei vorhanden (Es sind die Defaultwerte aktiv)
            clsLogger.Add("Window Position & Size added for Form " + form.Name, True)
        Catch ex As Exception
            MsgBox("Error while loading Window Position!" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Shared Sub SaveFormLocationSize(ByRef form As Form, Optional Prefix As String = "")
        Try
            Dim filename As String = Path.Combine(Application.UserAppDataPath, Prefix + form.Name + "-PositionSize.xml")
            Dim layout As New ClassLayout(filename)
            Dim settings As New List(Of ClassSetting)
            Dim _width As Integer
            Dim _height As Integer
            Dim _PositionX As Integer
            Dim _PositionY As Integer
            ' A maximized form stores 5000 in all four fields, so its normal bounds are not kept
            ' and a restore only maximizes it.
            If form.WindowState = FormWindowState.Maximized Then
                _width = 5000
                _height = 5000
                _PositionX = 5000
                _PositionY = 5000
            Else
                _width = form.Size.Width
                _height = form.Size.Height
                _PositionX = form.Location.X
                _PositionY = form.Location.Y
            End If
            settings.Add(New ClassSetting("PositionX", _PositionX))
            settings.Add(New ClassSetting("PositionY", _PositionY))
            settings.Add(New ClassSetting("Width", _width))
            settings.Add(New ClassSetting("Height", _height))
            layout.Save(settings)
        Catch ex As System.IO.FileNotFoundException
            'Keine Last-Position-Datei vorhanden (Es sind die Defaultwerte aktiv)
            clsLogger.Add("Window Position & Size added for Form " + form.Name, True)
        Catch ex As Exception
            MsgBox("Error while saving Window Position!" + vbCrLf + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class

''' <summary>
''' Holds one setting as text; integer values passed in are converted to strings when the object is
''' built.
''' </summary>
Public Class ClassSetting
    Public _name As String
    Public _value As String
    Public Sub New(ByVal name As String, ByVal value As String)
        Me._name = name
        Me._value = value
    End Sub
End Class
''' <summary>
''' Reads and writes a flat list of settings as Setting elements under a Settings root in the given
''' file.
''' </summary>
Public Class ClassLayout
    Private _filename As String
    Private _reader As System.Xml.XmlReader
    Private _settings As System.Xml.XmlWriterSettings

    Public Sub New(ByVal filename As String)
        Me._filename = filename
        Me._settings = New System.Xml.XmlWriterSettings
        ' UTF-8 with indentation keeps the saved file readable by hand.
        Me._settings.Encoding = Encoding.UTF8
        Me._settings.Indent = True
    End Sub

    Public Sub Save(ByVal settings As List(Of ClassSetting))
        ' XmlWriter.Create replaces any existing file, and disposing in Finally flushes and closes
        ' it even when writing fails.
        Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(_filename, Me._settings)
        Try
            xmlWriter.WriteStartDocument()
            xmlWriter.WriteStartElement("Settings")
            For Each s As ClassSetting In settings
                xmlWriter.WriteStartElement("Setting")
                xmlWriter.WriteAttributeString("name", s._name)
                xmlWriter.WriteAttributeString("value", s._value.ToString)
                xmlWriter.WriteEndElement()
            Next
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()
        Finally
            xmlWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty list when the file does not exist. Elements other than Setting are skipped,
    ''' and a Setting without a name or value attribute yields Nothing for that field.
    ''' </summary>
    Function Load() As List(Of ClassSetting)
        Dim settings As New List(Of ClassSetting)
        If IO.File.Exists(_filename) = False Then
            Return settings
        End If
        Me._reader = System.Xml.XmlReader.Create(_filename)
        Try
            While Me._reader.Read()
                If Me._reader.IsStartElement() Then
                    If (Me._reader.Name = "Setting") Then
                        Dim name As String = Me._reader("name")
                        Dim s As New ClassSetting(name, Me._reader("value"))
                        settings.Add(s)
                    End If
                End If
            End While
        Finally
            ' The reader is disposed in Finally so the file is released even when the XML is
            ' malformed.
            Me._reader.Dispose()
        End Try
        Return settings
    End Function

End Class

Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600, 500")>  _
        Public Property FormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("FormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("FormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property WindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("WindowState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("WindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("170")>  _
        Public Property SplitterDistance() As Integer
            Get
                Return CType(Me("SplitterDistance"),Integer)
            End Get
            Set
                Me("SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3389")>  _
        Public Property RDPPort() As String
            Get
                Return CType(Me("RDPPort"),String)
            End Get
            Set
                Me("RDPPort") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Console() As String
            Get
                Return CType(Me("Console"),String)
            End Get
            Set
                Me("Console") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Inherit() As String
            Get
                Return CType(Me("Inherit"),String)
            End Get
            Set
                Me("Inherit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property LocalDrives() As String
            Get
                Return CType(Me("LocalDrives"),String)
            End Get
            Set
                Me("LocalDrives") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Printer() As String
            Get
                Return CType(Me("Printer"),String)
            End Get
            Set
                Me("Printer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Serial() As String
            Get
                Return CType(Me("Serial"),String)
            End Get
            Set
                Me("Serial") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Audio() As String
            Get
                Return CType(Me("Audio"),String)
            End Get
            Set
                Me("Audio") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property SmartCard() As String
            Get
                Return CType(Me("SmartCard"),String)
            End Get
            Set
                Me("SmartCard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1024 x 768")>  _
        Public Property Resolution() As String
            Get
                Return CType(Me("Resolution"),String)
            End Get
            Set
                Me("Resolution") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property FullScreen() As String
            Get
                Return CType(Me("FullScreen"),String)
            End Get
            Set
                Me("FullScreen") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("true")>  _
        Public Property AutoSize() As String
            Get
                Return CType(Me("AutoSize"),String)
            End Get
            Set
                Me("AutoSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property XMLPath() As String
            Get
                Return CType(Me("XMLPath"),String)
            End Get
            Set
                Me("XMLPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("true")>  _
        Public Property Clipboard() As String
            Get
                Return CType(Me("Clipboard"),String)
            End Get
            Set
                Me("Clipboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("16")>  _
        Public Property Colors() As String
            Get
                Return CType(Me("Colors"),String)
            End Get
            Set
                Me("Colors") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Keyboard() As String
            Get
                Return CType(Me("Keyboard"),String)
            End Get
            Set
                Me("Keyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property DesktopBackground() As String
            Get
                Return CType(Me("DesktopBackground"),String)
            End Get
            Set
                Me("DesktopBackground") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property ShowContentsDrag() As String
            Get
                Return CType(Me("ShowContentsDrag"),String)
            End Get
            Set
                Me("ShowContentsDrag") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Themes() As String
            Get
                Return CType(Me("Themes"),String)
            End Get
            Set
                Me("Themes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property Bitmapcaching() As String
            Get
                Return CType(Me("Bitmapcaching"),String)
            End Get
            Set
                Me("Bitmapcaching") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property InfoCheckbox() As String
            Get
                Return CType(Me("InfoCheckbox"),String)
            End Get
            Set
                Me("InfoCheckbox") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property XonTABS() As String
            Get
                Return CType(Me("XonTABS"),String)
            End Get
            Set
                Me("XonTABS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property ConnectionsPinned() As String
            Get
                Return CType(Me("ConnectionsPinned"),String)
            End Get
            Set
                Me("ConnectionsPinned") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property ConnectionsPinnedNoMouseOver() As String
            Get
                Return CType(Me("ConnectionsPinnedNoMouseOver"),String)
            End Get
            Set
                Me("ConnectionsPinnedNoMouseOver") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("false")>  _
        Public Property BetaUpdates() As String
            Get
                Return CType(Me("BetaUpdates"),String)
            End Get
            Set
                Me("BetaUpdates") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://update.example/MyRemoteDesktop/")>  _
        Public Property UpdateServer() As String
            Get
                Return CType(Me("UpdateServer"),String)
            End Get
            Set
                Me("UpdateServer") = value
            End Set
        End Property
        
        Public Shared Sub Save()
            Dim AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim ConfigFile As String = AppData & "\My Remote Desktop\Config.xml"
            Dim ConfigDir As String = AppData & "\My Remote Desktop\"
            Dim XMLSkel As String = "<?xml version=""1.0"" encoding=""UTF-8""?><configuration></configuration>"

            Dim newxml As Xml.XmlDocument = New Xml.XmlDocument()
            newxml.LoadXml(XMLSkel)

            Dim Root As Xml.XmlNode = newxml.SelectSingleNode("/configuration")

            With MySettingsProperty.Settings
                Dim FormSize As Xml.XmlNode = newxml.CreateElement("setting")
                Dim FormSizeName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                FormSizeName.Value = "FormSize"
                FormSize.Attributes.SetNamedItem(FormSizeName)
                Dim FormSizeValue As Xml.XmlNode = newxml.CreateElement("value")
                FormSizeValue.InnerText = .FormSize.Width & "," & .FormSize.Height
                FormSize.AppendChild(FormSizeValue)
                Root.AppendChild(FormSize)

                Dim WindowState As Xml.XmlNode = newxml.CreateElement("setting")
                Dim WindowStateName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                WindowStateName.Value = "WindowState"
                WindowState.Attributes.SetNamedItem(WindowStateName)
                Dim WindowStateValue As Xml.XmlNode = newxml.CreateElement("value")
                WindowStateValue.InnerText = CStr(CInt(.WindowState))
                WindowState.AppendChild(WindowStateValue)
                Root.AppendChild(WindowState)

                Dim SplitterDistance As Xml.XmlNode = newxml.CreateElement("setting")
                Dim SplitterDistanceName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                SplitterDistanceName.Value = "SplitterDistance"
                SplitterDistance.Attributes.SetNamedItem(SplitterDistanceName)
                Dim SplitterDistanceValue As Xml.XmlNode = newxml.CreateElement("value")
                SplitterDistanceValue.InnerText = CStr(.SplitterDistance)
                SplitterDistance.AppendChild(SplitterDistanceValue)
                Root.AppendChild(SplitterDistance)

                Dim RDPPort As Xml.XmlNode = newxml.CreateElement("setting")
                Dim RDPPortName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                RDPPortName.Value = "RDPPort"
                RDPPort.Attributes.SetNamedItem(RDPPortName)
                Dim RDPPortValue As Xml.XmlNode = newxml.CreateElement("value")
                RDPPortValue.InnerText = .RDPPort
                RDPPort.AppendChild(RDPPortValue)
                Root.AppendChild(RDPPort)

                Dim Console As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ConsoleName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ConsoleName.Value = "Console"
                Console.Attributes.SetNamedItem(ConsoleName)
                Dim ConsoleValue As Xml.XmlNode = newxml.CreateElement("value")
                ConsoleValue.InnerText = .Console
                Console.AppendChild(ConsoleValue)
                Root.AppendChild(Console)

                Dim Inherit As Xml.XmlNode = newxml.CreateElement("setting")
                Dim InheritName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                InheritName.Value = "Inherit"
                Inherit.Attributes.SetNamedItem(InheritName)
                Dim InheritValue As Xml.XmlNode = newxml.CreateElement("value")
                InheritValue.InnerText = .Inherit
                Inherit.AppendChild(InheritValue)
                Root.AppendChild(Inherit)

                Dim LocalDrives As Xml.XmlNode = newxml.CreateElement("setting")
                Dim LocalDrivesName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                LocalDrivesName.Value = "LocalDrives"
                LocalDrives.Attributes.SetNamedItem(LocalDrivesName)
                Dim LocalDrivesValue As Xml.XmlNode = newxml.CreateElement("value")
                LocalDrivesValue.InnerText = .LocalDrives
                LocalDrives.AppendChild(LocalDrivesValue)
                Root.AppendChild(LocalDrives)

                Dim Printer As Xml.XmlNode = newxml.CreateElement("setting")
                Dim PrinterName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                PrinterName.Value = "Printer"
                Printer.Attributes.SetNamedItem(PrinterName)
                Dim PrinterValue As Xml.XmlNode = newxml.CreateElement("value")
                PrinterValue.InnerText = .Printer
                Printer.AppendChild(PrinterValue)
                Root.AppendChild(Printer)

                Dim Serial As Xml.XmlNode = newxml.CreateElement("setting")
                Dim SerialName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                SerialName.Value = "Serial"
                Serial.Attributes.SetNamedItem(SerialName)
                Dim SerialValue As Xml.XmlNode = newxml.CreateElement("value")
                SerialValue.InnerText = .Serial
                Serial.AppendChild(SerialValue)
                Root.AppendChild(Serial)

                Dim Audio As Xml.XmlNode = newxml.CreateElement("setting")
                Dim AudioName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                AudioName.Value = "Audio"
                Audio.Attributes.SetNamedItem(AudioName)
                Dim AudioValue As Xml.XmlNode = newxml.CreateElement("value")
                AudioValue.InnerText = .Audio
                Audio.AppendChild(AudioValue)
                Root.AppendChild(Audio)

                Dim SmartCard As Xml.XmlNode = newxml.CreateElement("setting")
                Dim SmartCardName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                SmartCardName.Value = "SmartCard"
                SmartCard.Attributes.SetNamedItem(SmartCardName)
                Dim SmartCardValue As Xml.XmlNode = newxml.CreateElement("value")
                SmartCardValue.InnerText = .SmartCard
                SmartCard.AppendChild(SmartCardValue)
                Root.AppendChild(SmartCard)

                Dim Resolution As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ResolutionName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ResolutionName.Value = "Resolution"
                Resolution.Attributes.SetNamedItem(ResolutionName)
                Dim ResolutionValue As Xml.XmlNode = newxml.CreateElement("value")
                ResolutionValue.InnerText = .Resolution
                Resolution.AppendChild(ResolutionValue)
                Root.AppendChild(Resolution)

                Dim FullScreen As Xml.XmlNode = newxml.CreateElement("setting")
                Dim FullScreenName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                FullScreenName.Value = "FullScreen"
                FullScreen.Attributes.SetNamedItem(FullScreenName)
                Dim FullScreenValue As Xml.XmlNode = newxml.CreateElement("value")
                FullScreenValue.InnerText = .FullScreen
                FullScreen.AppendChild(FullScreenValue)
                Root.AppendChild(FullScreen)

                Dim AutoSize As Xml.XmlNode = newxml.CreateElement("setting")
                Dim AutoSizeName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                AutoSizeName.Value = "AutoSize"
                AutoSize.Attributes.SetNamedItem(AutoSizeName)
                Dim AutoSizeValue As Xml.XmlNode = newxml.CreateElement("value")
                AutoSizeValue.InnerText = .AutoSize
                AutoSize.AppendChild(AutoSizeValue)
                Root.AppendChild(AutoSize)

                Dim XMLPath As Xml.XmlNode = newxml.CreateElement("setting")
                Dim XMLPathName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                XMLPathName.Value = "XMLPath"
                XMLPath.Attributes.SetNamedItem(XMLPathName)
                Dim XMLPathValue As Xml.XmlNode = newxml.CreateElement("value")
                XMLPathValue.InnerText = .XMLPath
                XMLPath.AppendChild(XMLPathValue)
                Root.AppendChild(XMLPath)

                Dim Clipboard As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ClipboardName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ClipboardName.Value = "Clipboard"
                Clipboard.Attributes.SetNamedItem(ClipboardName)
                Dim ClipboardValue As Xml.XmlNode = newxml.CreateElement("value")
                ClipboardValue.InnerText = .Clipboard
                Clipboard.AppendChild(ClipboardValue)
                Root.AppendChild(Clipboard)

                Dim Colors As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ColorsName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ColorsName.Value = "Colors"
                Colors.Attributes.SetNamedItem(ColorsName)
                Dim ColorsValue As Xml.XmlNode = newxml.CreateElement("value")
                ColorsValue.InnerText = .Colors
                Colors.AppendChild(ColorsValue)
                Root.AppendChild(Colors)

                Dim Keyboard As Xml.XmlNode = newxml.CreateElement("setting")
                Dim KeyboardName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                KeyboardName.Value = "Keyboard"
                Keyboard.Attributes.SetNamedItem(KeyboardName)
                Dim KeyboardValue As Xml.XmlNode = newxml.CreateElement("value")
                KeyboardValue.InnerText = .Keyboard
                Keyboard.AppendChild(KeyboardValue)
                Root.AppendChild(Keyboard)

                Dim DesktopBackground As Xml.XmlNode = newxml.CreateElement("setting")
                Dim DesktopBackgroundName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                DesktopBackgroundName.Value = "DesktopBackground"
                DesktopBackground.Attributes.SetNamedItem(DesktopBackgroundName)
                Dim DesktopBackgroundValue As Xml.XmlNode = newxml.CreateElement("value")
                DesktopBackgroundValue.InnerText = .DesktopBackground
                DesktopBackground.AppendChild(DesktopBackgroundValue)
                Root.AppendChild(DesktopBackground)

                Dim ShowContentsDrag As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ShowContentsDragName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ShowContentsDragName.Value = "ShowContentsDrag"
                ShowContentsDrag.Attributes.SetNamedItem(ShowContentsDragName)
                Dim ShowContentsDragValue As Xml.XmlNode = newxml.CreateElement("value")
                ShowContentsDragValue.InnerText = .ShowContentsDrag
                ShowContentsDrag.AppendChild(ShowContentsDragValue)
                Root.AppendChild(ShowContentsDrag)

                Dim Themes As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ThemesName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ThemesName.Value = "Themes"
                Themes.Attributes.SetNamedItem(ThemesName)
                Dim ThemesValue As Xml.XmlNode = newxml.CreateElement("value")
                ThemesValue.InnerText = .Themes
                Themes.AppendChild(ThemesValue)
                Root.AppendChild(Themes)

                Dim Bitmapcaching As Xml.XmlNode = newxml.CreateElement("setting")
                Dim BitmapcachingName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                BitmapcachingName.Value = "Bitmapcaching"
                Bitmapcaching.Attributes.SetNamedItem(BitmapcachingName)
                Dim BitmapcachingValue As Xml.XmlNode = newxml.CreateElement("value")
                BitmapcachingValue.InnerText = .Bitmapcaching
                Bitmapcaching.AppendChild(BitmapcachingValue)
                Root.AppendChild(Bitmapcaching)

                Dim InfoCheckbox As Xml.XmlNode = newxml.CreateElement("setting")
                Dim InfoCheckboxName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                InfoCheckboxName.Value = "InfoCheckbox"
                InfoCheckbox.Attributes.SetNamedItem(InfoCheckboxName)
                Dim InfoCheckboxValue As Xml.XmlNode = newxml.CreateElement("value")
                InfoCheckboxValue.InnerText = .InfoCheckbox
                InfoCheckbox.AppendChild(InfoCheckboxValue)
                Root.AppendChild(InfoCheckbox)

                Dim Location As Xml.XmlNode = newxml.CreateElement("setting")
                Dim LocationName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                LocationName.Value = "Location"
                Location.Attributes.SetNamedItem(LocationName)
                Dim LocationValue As Xml.XmlNode = newxml.CreateElement("value")
                LocationValue.InnerText = .Location.X & "," & .Location.Y
                Location.AppendChild(LocationValue)
                Root.AppendChild(Location)

                Dim XonTABS As Xml.XmlNode = newxml.CreateElement("setting")
                Dim XonTABSName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                XonTABSName.Value = "XonTABS"
                XonTABS.Attributes.SetNamedItem(XonTABSName)
                Dim XonTABSValue As Xml.XmlNode = newxml.CreateElement("value")
                XonTABSValue.InnerText = .XonTABS
                XonTABS.AppendChild(XonTABSValue)
                Root.AppendChild(XonTABS)

                Dim ConnectionsPinned As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ConnectionsPinnedName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ConnectionsPinnedName.Value = "ConnectionsPinned"
                ConnectionsPinned.Attributes.SetNamedItem(ConnectionsPinnedName)
                Dim ConnectionsPinnedValue As Xml.XmlNode = newxml.CreateElement("value")
                ConnectionsPinnedValue.InnerText = .ConnectionsPinned
                ConnectionsPinned.AppendChild(ConnectionsPinnedValue)
                Root.AppendChild(ConnectionsPinned)

                Dim ConnectionsPinnedNoMouseOver As Xml.XmlNode = newxml.CreateElement("setting")
                Dim ConnectionsPinnedNoMouseOverName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                ConnectionsPinnedNoMouseOverName.Value = "ConnectionsPinnedNoMouseOver"
                ConnectionsPinnedNoMouseOver.Attributes.SetNamedItem(ConnectionsPinnedNoMouseOverName)
                Dim ConnectionsPinnedNoMouseOverValue As Xml.XmlNode = newxml.CreateElement("value")
                ConnectionsPinnedNoMouseOverValue.InnerText = .ConnectionsPinnedNoMouseOver
                ConnectionsPinnedNoMouseOver.AppendChild(ConnectionsPinnedNoMouseOverValue)
                Root.AppendChild(ConnectionsPinnedNoMouseOver)

                Dim BetaUpdates As Xml.XmlNode = newxml.CreateElement("setting")
                Dim BetaUpdatesName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                BetaUpdatesName.Value = "BetaUpdates"
                BetaUpdates.Attributes.SetNamedItem(BetaUpdatesName)
                Dim BetaUpdatesValue As Xml.XmlNode = newxml.CreateElement("value")
                BetaUpdatesValue.InnerText = .BetaUpdates
                BetaUpdates.AppendChild(BetaUpdatesValue)
                Root.AppendChild(BetaUpdates)

                Dim UpdateServer As Xml.XmlNode = newxml.CreateElement("setting")
                Dim UpdateServerName As Xml.XmlAttribute = newxml.CreateAttribute("name")
                UpdateServerName.Value = "UpdateServer"
                UpdateServer.Attributes.SetNamedItem(UpdateServerName)
                Dim UpdateServerValue As Xml.XmlNode = newxml.CreateElement("value")
                UpdateServerValue.InnerText = .UpdateServer
                UpdateServer.AppendChild(UpdateServerValue)
                Root.AppendChild(UpdateServer)
            End With

            If Not IO.Directory.Exists(ConfigDir) Then
                IO.Directory.CreateDirectory(ConfigDir)
            End If

            Dim newfile As Xml.XmlTextWriter = New Xml.XmlTextWriter(ConfigFile, Nothing)
            newfile.Formatting = Xml.Formatting.Indented

            newxml.WriteTo(newfile)

            newfile.Close()
        End Sub

        Public Shared Sub Load()
            Dim AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim ConfigFile As String = AppData & "\My Remote Desktop\Config.xml"

            Dim xml As Xml.XmlDocument = New Xml.XmlDocument()
            xml.Load(ConfigFile)

            Dim XMLPath As String = "/configuration"
                Dim Root As Xml.XmlNode = xml.SelectSingleNode(XMLPath)

                For Each setting As Xml.XmlNode In Root.ChildNodes
                    Dim Name = setting.Attributes.GetNamedItem("name").Value

                    Select Case Name
                        Case "FormSize"
                            Dim array = Split(setting.FirstChild.InnerText, ",")
                            Dim ConfigValue As Size = New Size(CInt(array(0)), CInt(array(1)))

                            Settings.FormSize = ConfigValue
                        Case "WindowState"
                            Dim ConfigValue = setting.FirstChild.InnerText

                            Settings.WindowState = ConfigValue
                        Case "SplitterDistance"
                            Dim ConfigValue = setting.FirstChild.InnerText

                            Settings.SplitterDistance = ConfigValue
                        Case "RDPPort"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.RDPPort = ConfigValue
                        Case "Console"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Console = ConfigValue
                        Case "Inherit"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Inherit = ConfigValue
                        Case "LocalDrives"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.LocalDrives = ConfigValue
                        Case "Printer"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Printer = ConfigValue
                        Case "Serial"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Serial = ConfigValue
                        Case "Audio"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Audio = ConfigValue
                        Case "SmartCard"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.SmartCard = ConfigValue
                        Case "Resolution"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Resolution = ConfigValue
                        Case "FullScreen"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.FullScreen = ConfigValue
                        Case "AutoSize"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.AutoSize = ConfigValue
                        Case "XMLPath"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.XMLPath = ConfigValue
                        Case "Clipboard"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Clipboard = ConfigValue
                        Case "Colors"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Colors = ConfigValue
                        Case "Keyboard"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Keyboard = ConfigValue
                        Case "DesktopBackground"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.DesktopBackground = ConfigValue
                        Case "ShowContentsDrag"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.ShowContentsDrag = ConfigValue
                        Case "Themes"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Themes = ConfigValue
                        Case "Bitmapcaching"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.Bitmapcaching = ConfigValue
                        Case "InfoCheckbox"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.InfoCheckbox = ConfigValue
                        Case "Location"
                            Dim array = Split(setting.FirstChild.InnerText, ",")
                            Dim ConfigValue As Point = New Point(CInt(array(0)), CInt(array(1)))

                            Settings.Location = ConfigValue
                        Case "XonTABS"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.XonTABS = ConfigValue
                        Case "ConnectionsPinned"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.ConnectionsPinned = ConfigValue
                        Case "ConnectionsPinnedNoMouseOver"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.ConnectionsPinnedNoMouseOver = ConfigValue
                        Case "BetaUpdates"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.BetaUpdates = ConfigValue
                        Case "UpdateServer"
                            Dim ConfigValue As String = setting.FirstChild.InnerText

                            Settings.UpdateServer = ConfigValue
                    End Select
                Next
        End Sub
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        Friend ReadOnly Property Settings() As Global.MyRemoteDesktop.My.MySettings
            Get
                Return Global.MyRemoteDesktop.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace

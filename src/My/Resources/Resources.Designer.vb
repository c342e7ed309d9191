Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("BNetzA_UKW.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property sAlleBundeslaender() As String
            Get
                Return ResourceManager.GetString("sAlleBundeslaender", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sAlleLaender() As String
            Get
                Return ResourceManager.GetString("sAlleLaender", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sAnzeigeDauert() As String
            Get
                Return ResourceManager.GetString("sAnzeigeDauert", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sBeendenFrage() As String
            Get
                Return ResourceManager.GetString("sBeendenFrage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sDateiLeer() As String
            Get
                Return ResourceManager.GetString("sDateiLeer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sDatensaetze() As String
            Get
                Return ResourceManager.GetString("sDatensaetze", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sDatensatzWaehlen() As String
            Get
                Return ResourceManager.GetString("sDatensatzWaehlen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sDatumVerschieden() As String
            Get
                Return ResourceManager.GetString("sDatumVerschieden", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sFalschesFormat() As String
            Get
                Return ResourceManager.GetString("sFalschesFormat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sFehlerAnzeigen() As String
            Get
                Return ResourceManager.GetString("sFehlerAnzeigen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sFehlerDatei() As String
            Get
                Return ResourceManager.GetString("sFehlerDatei", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sGespeichert() As String
            Get
                Return ResourceManager.GetString("sGespeichert", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sKeineDateiOffen() As String
            Get
                Return ResourceManager.GetString("sKeineDateiOffen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sKeineEintraege() As String
            Get
                Return ResourceManager.GetString("sKeineEintraege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sKoordinatenspeicherFehler() As String
            Get
                Return ResourceManager.GetString("sKoordinatenspeicherFehler", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sTitelAchtung() As String
            Get
                Return ResourceManager.GetString("sTitelAchtung", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sTitelFehler() As String
            Get
                Return ResourceManager.GetString("sTitelFehler", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sTitelHinweis() As String
            Get
                Return ResourceManager.GetString("sTitelHinweis", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sTiteltext() As String
            Get
                Return ResourceManager.GetString("sTiteltext", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sZeilenfehler() As String
            Get
                Return ResourceManager.GetString("sZeilenfehler", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

' Declares, inside the partial JKDGV_Class user control, state fields for JKDGV_Header, a
' DataGridView subclass: string parts of a data source (From, Where, OrderBy), a filter text, a
' DataTable, a list of DGV_Podrzedne_Class objects, and two context menus with their items.
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView
        ''' <summary>
        ''' Protected Friend lets derived classes and any code in this assembly read or set this
        ''' flag directly.
        ''' </summary>
        Protected Friend czy_bylo_Ustaw_kolumnyDGV As Boolean
        ''' <summary>
        ''' A list of DGV_Podrzedne_Class objects; it is only declared here, so it is Nothing until
        ''' something assigns it.
        ''' </summary>
        Private _DGV_Podrzedne_DGV As List(Of DGV_Podrzedne_Class)

        Protected Friend JKDGV_Header__DataSource_From As String
        Protected Friend JKDGV_Header__DataSource_Where As String
        Protected Friend JKDGV_Header__DataSource_OrderBy As String
        Protected Friend JKDGV_Header__DataSource_Czy_Konfiguracja As Boolean

        Private JKDGV_Header__Filtruj_TextBox_Filtr As String

        Private JKDGV_Header__Przekazany_Obiekt As Object
        Private JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged As Boolean

        Protected Friend JKDGV_Header__PubliczneZrodloDanych As DataTable

        ''' <summary>
        ''' Together with the next field, this keeps the sender and arguments of an
        ''' EditingControlShowing event, so they remain available after the handler that received
        ''' them has returned.
        ''' </summary>
        Private TimerAutomatycznegoFiltrowania_sender As Object
        Private TimerAutomatycznegoFiltrowania_e As DataGridViewEditingControlShowingEventArgs

        ''' <summary>
        ''' WithEvents lets Handles clauses bind to this menu's events, and assigning a new menu to
        ''' the field moves those handlers to it.
        ''' </summary>
        Friend WithEvents Header_ContextMenuStrip_Filtrowanie As ContextMenuStrip

        Friend WithEvents Header_TSMI_Rowne As ToolStripMenuItem
        Friend WithEvents Header_TSMI_NieRowne As ToolStripMenuItem
        Friend WithEvents Header_TSMI_JestWieksze As ToolStripMenuItem
        Friend WithEvents Header_TSMI_JestMniejsze As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Puste As ToolStripMenuItem
        Friend WithEvents Header_TSMI_NiePuste As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Zawiera As ToolStripMenuItem
        Friend WithEvents Header_TSMI_NieZawiera As ToolStripMenuItem
        Friend WithEvents Header_TSMI_ZaczynaSieOd As ToolStripMenuItem
        Friend WithEvents Header_TSMI_KonczySieNa As ToolStripMenuItem

        Friend WithEvents Header_TSMI_WyczyscFiltrKolumny As ToolStripMenuItem
        Friend WithEvents Header_TSMI_WyczyscListeFiltrKolumny As ToolStripMenuItem
        Friend WithEvents Header_TSMI_FiltrowanieKolorami As ToolStripMenuItem

        Friend WithEvents Header_ContextMenuStrip_Kolumny As ContextMenuStrip

        Friend WithEvents Header_TSMI_Kolumny_Separator1 As ToolStripSeparator
        Friend WithEvents Header_TSMI_Kolumny_Ukryj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Kolumny_Pokaz As ToolStripMenuItem

        Friend WithEvents Header_TSMI_Kolumny_Pokaz_All As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Kolumny_Pokaz_Domyslne As ToolStripMenuItem



    End Class

End Class

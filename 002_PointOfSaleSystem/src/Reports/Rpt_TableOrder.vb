' Report class. Its layout, once Rpt_TableOrder.rpt, is declared in Sub New: five sections (report header,
' page header, details, report footer, page footer) with their named objects, and its parameters.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' A ReportClass for the embedded Rpt_TableOrder.rpt. It exposes five sections by position and
''' declares no parameters.
''' </summary>
Public Class Rpt_TableOrder
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New()
        ' Only the first section gets an object, the Arabic title text Text1. The other four are
        ' added empty, in the order Section1 to Section5 expect.
        AddSection(NewText("Text1", "طلب طاولة"))
        AddSection()
        AddSection()
        AddSection()
        AddSection()
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            ' The setter drops assigned values, so this file name is fixed.
            Return "Rpt_TableOrder.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            ' The resource is looked up under the root namespace plus the file name. Keep both in
            ' step with the embedded file.
            Return "PointOfSale_System.Rpt_TableOrder.rpt"
        End Get
        Set(ByVal value As String)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid and never serialized by the designer.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section1() As Section
        Get
            ' Index 0, the section carrying Text1.
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section2() As Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section3() As Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section4() As Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Section5() As Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

' Wraps the report definition stored in the embedded CrystalReport1.rpt resource as a typed
' ReportClass that the Crystal Reports engine can load. CachedCrystalReport1.CreateReport builds
' instances of this class and gives them its own Site. The name properties return fixed strings,
' and section accessors read ReportDefinition.Sections by fixed position from 0 to 6.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

Public Class CrystalReport1
    Inherits ReportClass
    
	Public Sub New()
		MyBase.New
	End Sub

	''' <summary>
	''' The getter always returns a fixed string, and the empty setter discards any value assigned,
	''' as it does for the other overridden properties here.
	''' </summary>
	Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport1.rpt"
        End Get
        Set
        End Set
    End Property
    
	Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
        End Set
    End Property
    
	''' <summary>
	''' Uses the same file name as ResourceName with the RenamingTool prefix, so a renamed report
	''' file needs both strings changed.
	''' </summary>
	Public Overrides Property FullResourceName() As String
        Get
            Return "RenamingTool.CrystalReport1.rpt"
        End Get
        Set
        End Set
    End Property
    
	''' <summary>
	''' Browsable(false) and the Hidden setting keep these accessors out of the designer's property
	''' grid and generated code. Each returns the section at a fixed index, so reordering the
	''' report's sections changes what it returns.
	''' </summary>
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
	''' <summary>
	''' Index 2 is the group header; Section3 at index 3 sits between it and the group footer at
	''' index 4.
	''' </summary>
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
	<Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
End Class

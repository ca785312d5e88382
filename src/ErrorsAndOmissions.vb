Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
''' Wraps the Errors and Omissions report so it can be created with New. ReportClass finds the
''' report layout through ResourceName, and the properties below give typed access to its sections
''' and parameters by position.
''' </summary>
Public Class ErrorsAndOmissions
	Inherits ReportClass
	
	''' <summary>
	''' Only calls the base constructor. Loading the layout is left to ReportClass, which uses the
	''' name returned by ResourceName.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub

#Region " Access SubReports "
	''' <summary>
	''' The setter discards any value, so the resource name stays fixed and cannot be pointed at
	''' another .rpt at run time.
	''' </summary>
	Public Overrides Property ResourceName() As String
		Get
			Return "ErrorsAndOmissions.rpt"
		End Get
		Set(ByVal Value As String)
			' do nothing
		End Set
	End Property

	''' <summary>
	''' Each section property returns the section at a fixed index in ReportDefinition.Sections, so
	''' the mapping holds only while the .rpt keeps its sections in this order. Both attributes hide
	''' these properties from the property grid and from designer serialization.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection7() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' The names do not follow index order: GroupHeaderSection3 is index 8, after
			' GroupHeaderSection7 at index 7, because that is where it sits in the report.
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property DetailSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Index 9 is the only detail section exposed, and sections 10 to 12 come after it in
			' the report's order.
			Return Me.ReportDefinition.Sections(9)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(10)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(11)
		End Get
	End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(12)
		End Get
	End Property
#End Region
 
 #Region " Access Parameters "
	''' <summary>
	''' Parameters are also positional. This is index 0 of DataDefinition.ParameterFields, so adding
	''' or reordering parameters in the .rpt changes which field this returns.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_DigiSign() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get
  End Property
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Parameter_Sub7Duplicatesrpt_Pm_MainQEmisNumber() As CrystalDecisions.Shared.IParameterField
    Get
      ' This is the second entry in the same list, so the property is tied to that position, not
      ' to the parameter's name inside the report.
      Return Me.DataDefinition.ParameterFields(1)
    End Get
  End Property
 #End Region
 
End Class

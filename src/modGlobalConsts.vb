''' <summary>
''' Global Constants
''' </summary>
Friend Module modGlobalConsts

    'User Interface Views constants
    Public Const CWINDOWDEFAULT As String = "PACTWAREWNDPOS.DEF"
    Public Const CSETTINGS As String = "Settings\" & CCLASSID_ADDIN
    Public Const CADDDEVICESETTINGS As String = CSETTINGS & "\AddDevice"
    Public Const CCATADMINSETTINGS As String = CSETTINGS & "\CatAdmin"
    Public Const CCATALOGSETTINGS As String = CSETTINGS & "\Catalog"

    'FDT XMLNameSpace NodeNames
    Public Const CFDT_VERSIONINFO As String = "fdt:VersionInformation"
    Public Const CFDT_DEVICETYPE As String = "fdt:DtmDeviceType"
    Public Const CFDT_VERSIONINFO_VERSION As String = CFDT_VERSIONINFO & "/version"
    Public Const CFDT_VERSIONINFO_DATE As String = CFDT_VERSIONINFO & "/date"

    'Debug Mode Class ID
    Public Const CCLASSID_DEBUG As String = "{2AC3D974-B4C8-4206-BAF8-631B553864C8}"

    'Base Class IDs - of default starting point for all CATALOGUE UI
    Public Const CCLASSID_ADDIN As String = "{4B288AF5-5C9F-4092-A5B5-69E46B101BB5}"
    Public Const CCLASSID_CATALOGUE_CONTROL As String = "{BE1C0D03-51CB-4727-8CE7-3ABE197A13A2}"
    Public Const CCLASSID_ADD_DEVICE As String = "{2B9452B1-1C0B-4836-8E30-DA78F9175F59}"
    Public Const CCLASSID_CATALOGUE_ADMIN As String = "{4EFCDD6B-1DF9-4EE6-8040-BD733F7CA97A}"
    Public Const CCLASSID_ADD_DEVICE_TOPOLOGYSCAN As String = "{1BD0A45A-5983-4c56-B1A8-74795FA37088}"

    'Common Setting property strings - each user interface UI view can contain these properties
    Public Const CCONTROLSIZE As String = "ControlSize"
    ''' <summary>
    ''' Every view shares these property names, so renaming one affects the settings of all views.
    ''' </summary>
    Public Const CTREEVIEWVIS As String = "TreeViewVisible"
    Public Const CTREEVIEWWIDTH As String = "TreeViewWidth"
    Public Const CSHOWHIDDEN As String = "ShowHiddenDevices"
    Public Const CONLYCOMPATIBLE As String = "OnlyCompatible"
    Public Const CONLYINSTALLED As String = "OnlyInstalled"

    'Catalogue Column information - each column has these settings
    Public Const CCOLUMNPREFIX As String = "Column"
    ''' <summary>
    ''' These suffixes combine with CCOLUMNPREFIX to name each column's stored width, visibility and
    ''' index settings.
    ''' </summary>
    Public Const CCOLUMNWIDTHSUFFIX As String = "Width"
    Public Const CCOLUMNVISSUFFIX As String = "Visible"
    Public Const CCOLUMNINDEXSUFFIX As String = "Index"

    'User Interface common site names
    Public Const CUIADDDEVICE As String = "####ADDDEVICE####"
    Public Const CUICATALOGUEADMIN As String = "####CATALOGUEADMIN####"

    'Topology scan editor site name
    Public Const CUIADDDEVICETOPOLOGYSCAN As String = "####ADDDEVICETOPOLOGYSCAN####"

End Module

Option Strict Off
Option Explicit On

''' <summary>
''' All members of a module are shared, so each control declared here exists once for the whole
''' program. Every screen that uses one of them works on that same instance. The field initializers
''' run once, top to bottom, the first time any member of this module is used, so all of these
''' controls are created at that moment.
''' </summary>
Module Module1

    '-----------------------------------------------------------------------------------------
    ' DESCRIPTION:   GearTrax Main Module. Contains procedures for GearTrax.
    '-----------------------------------------------------------------------------------------

    '*************************************************************************************
    '   GEARTRAX GLOBAL VARIABLES
    '   - MAIN division
    Public frmSizingIsHandleCreated As Boolean
    ''' <summary>
    ''' Declared As Object with Option Strict Off, so member calls on it are bound at run time. A
    ''' misspelt member or an unexpected object type fails only when the call runs, not at compile
    ''' time.
    ''' </summary>
    Public objActiveControl As Object 'Used for various procedures. Assigns objects to the program.
    Public MSX2 As Short
    Public MSY2 As Short
    Public objPlanetarySetup As New PlanetarySetup
    '----------------------------------------------------------------------------------------------------------------
    'Collections
    Public colControlsMainScreen As New Microsoft.VisualBasic.Collection 'Collects the controls on the main side of the screen
    ''' <summary>
    ''' These collections are Visual Basic Collection objects: indexes start at 1, not 0, and items
    ''' are held as Object, so a value read back has to be cast or late bound.
    ''' </summary>
    Public colControlsGraphicsScreen As New Microsoft.VisualBasic.Collection 'Collects the controls on the graphics side of the screen
    Public colControlsGraphicsScreenTopless As New Microsoft.VisualBasic.Collection 'Collects the controls on the graphics side of the screen with no top functioning function buttons
    '----------------------------------------------------------------------------------------------------------------
    'FORMFRAME:
    Public FormFrameGraphicsScreen As New FormFrameKC 'Form that displays the graphics screen.
    Public FormFrameGraphicsScreenTopless As New FormFrameTopplessKC 'Form that displays the graphics screen without top function buttons.
    '-----------------------------------------------------------------------------------------
    'CHECKBOXES:
    Public chkForHelicalGear As New CheckBoxKC 'Beefs up working tooth height border on form drawing.
    Public chkLegacyGearTrax As New CheckBoxKC 'Allows user to work with the original Gear Trax forms.
    'Collects the expanded collection.
    Public colExpandedCollection As New Microsoft.VisualBasic.Collection 'Collects the objects expanded that will contract on exit of the collection
    'COMBO BOXES
    Public cboToothCreation As New ComboBoxKC 'Controls the type of profile the tooth is created with.
    '~~~~
    '-----
    Public colControlsSpur As New Microsoft.VisualBasic.Collection 'Collects the controls for the spur gears.
    Public colSpurExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side. MS
    Public colSpurExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side. MS
    Public colSpurExpPlanet As New Microsoft.VisualBasic.Collection 'Collects the controls for the Planetary EXPANSION side. MS
    Public colSpurExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the Hub EXPANSION side. MS
    Public colSpurExpBalance As New Microsoft.VisualBasic.Collection 'Collects the controls for the Balance Id EXPANSION side. MS
    Public colSpurExpInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the Inspection and Gaging EXPANSION side. MS
    Public colSpurExpSizingLoading As New Microsoft.VisualBasic.Collection 'Collects the controls for the Sizing' Loading EXPANSION side. MS
    Public colSpurExpSizingFactors As New Microsoft.VisualBasic.Collection 'Collects the controls for the Sizing' Factors EXPANSION side. MS
    Public colSpurExpSizingBending As New Microsoft.VisualBasic.Collection 'Collects the controls for the Sizing' Bending Stress EXPANSION side. MS
    Public colSpurExpSizingPitting As New Microsoft.VisualBasic.Collection 'Collects the controls for the Sizing' Pitting Stress EXPANSION side. MS
    Public colSpurExpOptions As New Microsoft.VisualBasic.Collection 'Collects the controls for the Gear Creation OPTIONS EXPANSION side. MS
    Public colSpurExpAGMA As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spur Gear Specs AGMA tab SETUP EXPANSION. MS
    Public colSpurExpDIN As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spur Gear Specs DIN tab SETUP EXPANSION. MS
    Public colSpurExpISO1328 As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spur Gear Specs ISO 1328 tab SETUP EXPANSION. MS
    Public colSpurExpPA As New Microsoft.VisualBasic.Collection 'Collects the controls for the Pressure Angle SETUP EXPANSION side.
    Public colSpurExpHunting As New Microsoft.VisualBasic.Collection 'Collects the controls for the Hunting SETUP EXPANSION side.
    Public colSpurExpCenterDist As New Microsoft.VisualBasic.Collection 'Collects the controls for the Center Distance EXPANSION side. MS
    Public colSpurExpOperating As New Microsoft.VisualBasic.Collection 'Collects the controls for the Operating Pitch Diameter EXPANSION side. MS
    Public colSpurExpTopping As New Microsoft.VisualBasic.Collection 'Collects the controls for the Topping EXPANSION side. MS
    Public colSpurExpTIF As New Microsoft.VisualBasic.Collection 'Collects the controls for the Interference EXPANSION side. MS
    Public colSpurExpContactRatio As New Microsoft.VisualBasic.Collection 'Collects the controls for the Contact Ratio EXPANSION side. MS
    Public colSpurExpProfileMod As New Microsoft.VisualBasic.Collection 'Collects the controls for the Profile Modification EXPANSION side. MS
    Public colSpurExpTipRadius As New Microsoft.VisualBasic.Collection 'Collects the controls for the Tip Radius EXPANSION side.
    Public colSpurExpBacklash As New Microsoft.VisualBasic.Collection 'Collects the controls for the Backlash EXPANSION side. MS
    Public colSpurExpToothThickness As New Microsoft.VisualBasic.Collection 'Collects the controls for the Tooth Thickness EXPANSION side. MS
    Public colSpurExpSpaceWidth As New Microsoft.VisualBasic.Collection 'Collects the controls for the Space Width EXPANSION side. MS
    Public colSpurExpCrowning As New Microsoft.VisualBasic.Collection 'Collects the controls for the Crowning EXPANSION side. MS
    '~~~~
    '-----
    Public colControlsBevel As New Microsoft.VisualBasic.Collection 'Collects the controls for the bevel gears.
    Public colBevelExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colBevelExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD EXPANSION side.
    Public colBevelExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the Hub EXPANSION side. MS
    Public colBevelExpHunting As New Microsoft.VisualBasic.Collection 'Collects the controls for the Hunting EXPANSION side.
    Public colBevelExpCrowning As New Microsoft.VisualBasic.Collection 'Collects the controls for the Crowning EXPANSION side. MS
    Public colBevelExpInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the Inspection EXPANSION side.
    Public colBevelExpDIN As New Microsoft.VisualBasic.Collection 'Collects the controls for the Bevel Gear Specs DIN tab SETUP EXPANSION. MS
    '~~~~
    '-----
    Public colControlsSprocket As New Microsoft.VisualBasic.Collection 'Collects the controls for the sprocket gears.
    Public colSprocketExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colSprocketExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colSprocketExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the hub EXPANSION side.
    '~~~~
    '-----
    Public colControlsGearBelt As New Microsoft.VisualBasic.Collection 'Collects the controls for the flexible belts
    Public colGearBeltExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colGearBeltExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colGearBeltExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the hub EXPANSION side.
    '~~~~
    '-----
    Public colControlsBeltPulleys As New Microsoft.VisualBasic.Collection 'Collects the controls for the belt pulleys.
    Public colBeltPulleysExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colBeltPulleysExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colBeltPulleysExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the hub EXPANSION side.
    '~~~~
    '-----
    Public colControlsWormGears As New Microsoft.VisualBasic.Collection 'Collects the controls for the worm gears.
    Public colWormGearsExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colWormGearsExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colWormGearsExpHub As New Microsoft.VisualBasic.Collection 'Collects the controls for the hub EXPANSION side.
    Public colWormGearsExpInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the Inspection EXPANSION side.
    Public colWormGearsExpCrowning As New Microsoft.VisualBasic.Collection 'Collects the controls for the Crowning EXPANSION side. MS
    Public colWormGearsExpOptions As New Microsoft.VisualBasic.Collection 'Collects the controls for the Options EXPANSION side.
    '~~~~
    '-----
    Public colControlsSplines As New Microsoft.VisualBasic.Collection 'Collects the controls for the Splines.
    Public colSplinesExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colSplinesExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    Public colSplinesExpGoNoGo As New Microsoft.VisualBasic.Collection 'Collects the controls for the Go-No-Gos EXPANSION side.
    ''' <summary>
    ''' The INT and EXT collections are separate from colSplinesExpGoNoGo and from each other.
    ''' Filling one does not fill the others, even though the three share the same description.
    ''' </summary>
    Public colSplinesExpGoNoGoINT As New Microsoft.VisualBasic.Collection 'Collects the controls for the Go-No-Gos EXPANSION side.
    Public colSplinesExpGoNoGoEXT As New Microsoft.VisualBasic.Collection 'Collects the controls for the Go-No-Gos EXPANSION side.
    Public colSplinesExpChart As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spline Tolerance chart EXPANSION side.
    Public colSplinesExpInternalInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the Internal Spline EXPANSION side.
    Public colSplinesExpExternalInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the External Spline EXPANSION side.
    Public colSplinesExpInspect As New Microsoft.VisualBasic.Collection 'Collects the controls for the Inspect EXPANSION side.
    Public colSplinesExpOptions As New Microsoft.VisualBasic.Collection 'Collects the controls for the Options EXPANSION side.
    Public colSplinesExpDiameters As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spline Diameters EXPANSION side.
    Public colSplinesExpWidths As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spline Widths EXPANSION side.
    Public colSplinesExpToothTipRadius As New Microsoft.VisualBasic.Collection 'Collects the controls for the Spline Tip Radius EXPANSION side.
    '~~~~
    '-----
    Public colControlsCycloidal As New Microsoft.VisualBasic.Collection 'Collects the controls for the Cycloidals.
    Public colCycloidalExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colCycloidalExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    '~~~~
    '-----
    Public colControlsElliptical As New Microsoft.VisualBasic.Collection 'Collects the controls for the Ellipticals.
    Public colEllipticalExpCAD As New Microsoft.VisualBasic.Collection 'Collects the controls for the CAD creation EXPANSION side.
    Public colEllipticalExpAnnotate As New Microsoft.VisualBasic.Collection 'Collects the controls for the Annotation EXPANSION side.
    '~~~~
    ' -----
    Public colControlsForm As New Microsoft.VisualBasic.Collection 'Collects the controls for the main form
    Public colControlsFormTopless As New Microsoft.VisualBasic.Collection 'Collects the controls for the main form without functioning function buttons at top
    Public colControlsOptions As New Microsoft.VisualBasic.Collection 'Collects the controls for the Options.
    Public colControls As New Microsoft.VisualBasic.Collection 'Collects the All controls on the form.
    '----------------------------------------------------------------------------------------------------------------
    ' Buttons
    ' -- Form Objects
    Public objFormControls As New FormControls 'Controls the switching of the form contents with the buttons on the left side bar.
    Public cboCADVersion As New ComboBoxKC 'Select the CAD platform the user will output to.
    Public cboSpurCreate As New ComboBoxKC 'Select CAD format to create the gear.
    Public chkSpurJoinedParts As New CheckBoxKC 'Formats gear to be built with Top Addendum bump.
    Public chkFullFilletRadiusCompensate As New CheckBoxKC 'Uses full fillet radius of conjugate gear, instead of standard fillet radius for stress compensation.
    '----------------------------------------------------------------------------------------------------------------
    'SPUR GEAR SIZING ASSISTANT CONTROLS
    Public objSpurSizingp As New SpurSizing 'Spur Gear Sizing Assistant routine.
    Public objSpurSizingg As New SpurSizing 'Spur Gear Sizing Assistant routine.
    '----------------------------------------------------------------------------------------------------------------
    'Settings
    Public chkEnableLabelEdit As New CheckBoxKC 'Enables edit boxes on labels.
    Public myToolBars As New ToolBarsKC 'Toggles the default toolbar state in UGNX.
    '-----------------------------------------------------------------------------------------
    'COMBO BOXES
    Public cboLanguages As New ComboBoxKC 'Language selector.
    Public cboImageQuality As New ComboBoxKC 'DPI bitmap selector.
    Public cboLineWeight As New ComboBoxKC 'Zoom Engine line weight selector.
    Public cboDecimalPlaces As New ComboBoxKC 'Number of decimal places selector.
    Public cboDefaultUnits As New ComboBoxKC 'Default units for the program to use on start up.
    Public cboInvolutePrecision As New ComboBoxKC 'Involute precision selector.
    Public cboGearTraxTabs As New ComboBoxKC 'Allows Traditional or Tabbed, expandable form function selection.

    '-----------------------------------------------------------------------------------------
    'TEXTBOXES
    Public txtAssemblyTemplateFile As New TextBoxKC 'Saves the asmDot file name.
    Public txtPartTemplateFile As New TextBoxKC 'Saves the prtDot file name.
    Public txtBeltPulleyKeyseatDepth As New TextBoxKC 'The belt pulleys' keyseat depth.
    Public txtBeltPulleyKeyseatWidth As New TextBoxKC 'The belt pulleys' keyseat width.
    Public txtSprocketKeyseatDepth As New TextBoxKC 'The sprockets' keyseat depth.
    Public txtSprocketKeyseatWidth As New TextBoxKC 'The sprockets' keyseat width.
    Public txtGearBeltKeyseatDepth As New TextBoxKC 'The flexible belts' keyseat depth.
    Public txtGearBeltKeyseatWidth As New TextBoxKC 'The flexible belts' keyseat width.
    '----------------------------------------------------------------------------------------------------------------
    'SPUR GEARS TEXTBOXES
    Public txtSpurKeyseatDepthp As New TextBoxKC 'Keyseat depth of the spur gear for configuring the shafts.
    ''' <summary>
    ''' The spur fields come in p and g pairs with identical descriptions. Each half is its own
    ''' control, so a change meant for both has to be made on both.
    ''' </summary>
    Public txtSpurKeyseatDepthg As New TextBoxKC 'Keyseat depth of the spur gear for configuring the shafts.
    Public txtSpurKeyseatWidthp As New TextBoxKC 'Keyseat width of the spur gear for configuring the shafts.
    Public txtSpurKeyseatWidthg As New TextBoxKC 'Keyseat width of the spur gear for configuring the shafts.
    Public txtSpurPressureAngle As New TextBoxKC 'Pressure Angle of spur for configuring the gears.: Mystery shadow box Fix 9/18/18.
    Public txtSpurPressureAngleNormal As New TextBoxKC ' Pressure Angle of spur for configuring the gears.: Mystery shadow box Fix 9/18/18.
    Public txtSpurMajorDiameterp As New TextBoxKC 'Major tip diameter of the spur gear for configuring the gears.
    Public txtSpurMajorDiameterg As New TextBoxKC 'Major tip diameter of the spur gear for configuring the gears.
    Public txtSpurMinorDiameterp As New TextBoxKC 'Minor root diameter of the spur gear for configuring the gears.
    Public txtSpurMinorDiameterg As New TextBoxKC 'Minor root diameter of the spur gear for configuring the gears.
    Public txtSpurAddendump As New TextBoxKC 'Addendum of the spur gear for configuring the gears.
    Public txtSpurAddendumg As New TextBoxKC 'Addendum of the spur gear for configuring the gears.
    Public txtSpurDedendump As New TextBoxKC 'Dedendum of the spur gear for configuring the gears.
    Public txtSpurDedendumg As New TextBoxKC 'Dedendum of the spur gear for configuring the gears.
    Public txtSpurFilletRadiusp As New TextBoxKC 'Fillet radius of the spur gear for configuring the gears.
    Public txtSpurFilletRadiusg As New TextBoxKC 'Fillet radius of the spur gear for configuring the gears.
    Public txtSpurToothThicknessp As New TextBoxKC 'ToothThickness radius of the spur gear for configuring the gears.
    Public txtSpurToothThicknessg As New TextBoxKC 'ToothThickness radius of the spur gear for configuring the gears.
    Public btnSpurCreateInCAD As New ButtonImgKC 'Creates the spur gear in CAD.
    Public txtTeethToGageOverp As New TextBoxKC 'Allows the user to change the teeth to gage over on the fly.
    Public txtTeethToGageOverg As New TextBoxKC 'Allows the user to change the teeth to gage over on the fly.
    Public btnSpurCreateDXF As New ButtonImgKC 'Creates the spur gear as a simplified profile.
    Public chkSpurCreateDXFSimple As New CheckBoxKC 'Creates the spur gear as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'SPROCKET TEXTBOXES
    Public chkSprocketCreateDXFSimple As New CheckBoxKC 'Creates the sprocket as a simplified profile.
    Public chkSprocketConstrainSketch As New CheckBoxKC 'Imports the sprocket with a constrained sketch.
    '----------------------------------------------------------------------------------------------------------------
    'GEAR BELT TEXTBOXES
    Public chkGearBeltCreateDXFSimple As New CheckBoxKC 'Creates the gear belt as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'BELT PULLEY TEXTBOXES
    Public chkBeltPulleysCreateDXFSimple As New CheckBoxKC 'Creates the belt pulleys as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'SPLINES TEXTBOXES
    Public chkSplinesCreateDXFSimple As New CheckBoxKC 'Creates the spline gear as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'ELLIPTICAL TEXTBOXES
    Public chkEllipticalCreateDXFSimple As New CheckBoxKC 'Creates the elliptical gear as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'CYCLOIDAL TEXTBOXES
    Public chkCycloidalCreateDXFSimple As New CheckBoxKC 'Creates the cycloidal as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------
    'BUTTON IMAGE COLLECTION BOXES
    Public btnBevelCreateDXF As New ButtonImgKC 'Creates the bevel gear as a simplified profile.
    Public btnSprocketCreateDXF As New ButtonImgKC 'Creates the sprocket as a simplified profile.
    Public btnWormCreateDXF As New ButtonImgKC 'Creates the worm gear as a simplified profile.
    Public btnSplineCreateDXF As New ButtonImgKC 'Creates the spline as a simplified profile.
    Public btnEllipticalCreateDXF As New ButtonImgKC 'Creates the elliptical gear as a simplified profile.
    Public btnCycloidalCreateDXF As New ButtonImgKC 'Creates the cycloidal gear as a simplified profile.
    Public btnBeltPulleyCreateDXF As New ButtonImgKC 'Creates the pulley as a simplified profile.
    Public btnGearBeltCreateDXF As New ButtonImgKC 'Creates the flexible belt as a simplified profile.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADspur As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'Sizing
    Public txtSpurTransversep As New TextBoxKC ' transverse addendum of the spur gear for configuring the gears.
    Public txtSpurTransverseg As New TextBoxKC ' transverse addendum of the spur gear for configuring the gears.
    Public txtSpurNormalp As New TextBoxKC 'normal addendum of the spur gear for configuring the gears.
    Public txtSpurNormalg As New TextBoxKC 'normal addendum of the spur gear for configuring the gears.
    Public txtSpurNormalMinp As New TextBoxKC 'normal addendum of the spur gear for configuring the gears.: Mystery shadow box Fix 9/18/18.
    Public txtSpurNormalMing As New TextBoxKC 'normal addendum of the spur gear for configuring the gears.: Mystery shadow box Fix 9/18/18.
    Public txtTransverseSpaceWidthp As New TextBoxKC 'transverse Space Width of the spur gear for configuring the gears.
    Public txtTransverseSpaceWidthg As New TextBoxKC 'transverse Space Width of the spur gear for configuring the gears.
    Public txtNormalSpaceWidthp As New TextBoxKC 'norma Space Width of the spur gear for configuring the gears.
    Public txtNormalSpaceWidthg As New TextBoxKC 'norma Space Width of the spur gear for configuring the gears.
    Public txtNormalSpaceWidthMaxp As New TextBoxKC 'norma Space WidthMax of the spur gear for configuring the gears.
    Public txtNormalSpaceWidthMaxg As New TextBoxKC 'norma Space WidthMax of the spur gear for configuring the gears.

    ''' <summary>
    ''' The fields ending in 3 and 4 are separate controls from the p and g pairs above and from
    ''' each other. Nothing in this module links their values.
    ''' </summary>
    Public txtSpurMajorDiameter3 As New TextBoxKC 'Major tip diameter of the spur gear for configuring the gears.
    Public txtSpurMinorDiameter3 As New TextBoxKC 'Minor root diameter of the spur gear for configuring the gears.
    Public txtSpurAddendum3 As New TextBoxKC 'Addendum of the spur gear for configuring the gears.
    Public txtSpurDedendum3 As New TextBoxKC 'Dedendum of the spur gear for configuring the gears.
    Public txtSpurFilletRadius3 As New TextBoxKC 'Fillet radius of the spur gear for configuring the gears.
    Public txtSpurToothThickness3 As New TextBoxKC 'ToothThickness radius of the spur gear for configuring the gears.

    Public txtSpurMajorDiameter4 As New TextBoxKC 'Major tip diameter of the spur gear for configuring the gears.
    Public txtSpurMinorDiameter4 As New TextBoxKC 'Minor root diameter of the spur gear for configuring the gears.
    Public txtSpurAddendum4 As New TextBoxKC 'Addendum of the spur gear for configuring the gears.
    Public txtSpurDedendum4 As New TextBoxKC 'Dedendum of the spur gear for configuring the gears.
    Public txtSpurFilletRadius4 As New TextBoxKC 'Fillet radius of the spur gear for configuring the gears.
    Public txtSpurToothThickness4 As New TextBoxKC 'ToothThickness radius of the spur gear for configuring the gears.

    'Planetary Gears
    Public nudSun As New NumericUpDownBoxKC 'The main number of teeth on the sun gear.
    Public nudPlanet1 As New NumericUpDownBoxKC 'The number of teeth on the planet 1 gear.
    Public nudPlanet2 As New NumericUpDownBoxKC 'The number of teeth on the planet 2 gear.
    Public nudRing As New NumericUpDownBoxKC 'The number of teeth on the ring gear.
    Public nudRingPlus As New NumericUpDownBoxKC 'The number of teeth on the ring gear.
    Public nudNumberofPlanets As New NumericUpDownBoxKC 'The number of planets.
    Public radSun As New RadioButtonKC 'Determines if the main gear is the sun gear.
    Public radPlanet1 As New RadioButtonKC 'Determines if the main gear is the planet 1 gear.
    Public radPlanet2 As New RadioButtonKC 'Determines if the main gear is the planet 2 gear.
    Public radRing As New RadioButtonKC 'Determines if the main gear is the ring gear.
    Public txtPlanetPositions As New TextBoxKC 'The number of planets.
    'Dual Spur Gears
    Public lblSpurGear1 As New LabelKC
    Public lblSpurGear2 As New LabelKC
    Public lblSpurGear3 As New LabelKC
    Public lblSpurGear4 As New LabelKC
    Public cboSpurGearMode As New ComboBoxKC

    'BEVEL GEARS - setting this dim to text boxes other than TextBoxKC
    'and pushing errors allows for the form resize of textboxes at design time.
    Public txtBevelKeyseatDepthp As New TextBoxKC 'keyseat depth of bevel gear for configuring the shafts.:
    Public txtBevelKeyseatDepthg As New TextBoxKC 'keyseat depth of bevel gear for configuring the shafts.:
    Public txtBevelKeyseatWidthp As New TextBoxKC 'keyseat width of bevel gear for configuring the shafts.:
    Public txtBevelKeyseatWidthg As New TextBoxKC 'keyseat width of bevel gear for configuring the shafts.:
    Public txtBevelAddendump As New TextBoxKC 'Addendum of the bevel gear for configuring the gears.:
    Public txtBevelAddendumg As New TextBoxKC 'Addendum of the bevel gear for configuring the gears.
    Public txtBevelDedendump As New TextBoxKC 'Dedendum of the bevel gear for configuring the gears.:
    Public txtBevelDedendumg As New TextBoxKC 'Dedendum of the bevel gear for configuring the gears.:
    Public txtBevelPitchAnglep As New TextBoxKC 'Pitch angle of the bevel gear for configuring the gears.
    Public txtBevelPitchAngleg As New TextBoxKC 'Pitch angle of the bevel gear for configuring the gears.
    Public txtBevelFaceAnglep As New TextBoxKC 'Face angle of the bevel gear for configuring the gears.:
    Public txtBevelFaceAngleg As New TextBoxKC 'Face angle of the bevel gear for configuring the gears.:
    Public txtBevelToothThicknessp As New TextBoxKC 'Tooth thickness of the bevel gear for configuring the gears.
    Public txtBevelToothThicknessg As New TextBoxKC 'Tooth thickness of the bevel gear for configuring the gears.
    Public txtBevelFilletRadius As New TextBoxKC 'Fillet radius of the bevel gears.:
    Public btnBevelCreateInCAD As New ButtonImgKC 'Creates the bevel gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'COMBO BOXES
    Public cboBevelCreate As New ComboBoxKC 'sets the bevel gear to be created in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADbevel As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'SPROCKET TEXTBOXES
    'Parent Button SPROCKET CREATION OPTIONS
    Public btnSprocketCreateInCAD As New ButtonImgKC 'Creates the bevel gear in CAD.
    Public cboSprocketCreate As New ComboBoxKC 'sets the bevel gear to be created in CAD.
    'SIDE BUTTONS:
    Public btnCADsprocket As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'HUBS
    Public btnHubSprocket As New SideButtonKC 'Button that initiates the CAD hub creation mainscreen.
    Public chkDoublePitchSingleDuty As New CheckBoxKC 'Doubles the pitch of the roller chain.
    '----------------------------------------------------------------------------------------------------------------
    'GEAR BELT TEXTBOXES
    'Parent Button SPROCKET CREATION OPTIONS
    Public btnGearBeltCreateInCAD As New ButtonImgKC 'Creates the gear belt in CAD.
    'SIDE BUTTONS:
    Public btnCADGearBelt As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'HUBS
    Public btnHubGearBelt As New SideButtonKC 'Button that initiates the CAD hub creation mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'BELT PULLEY TEXTBOXES
    'Parent Button SPROCKET CREATION OPTIONS
    Public btnBeltPulleyCreateInCAD As New ButtonImgKC 'Creates the belt pulley in CAD.
    'SIDE BUTTONS:
    Public btnCADBeltPulley As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'HUBS
    Public btnHubBeltPulley As New SideButtonKC 'Button that initiates the CAD hub creation mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'WORM GEAR SET TEXTBOXES
    Public txtWGSKeyseatDepthp As New TextBoxKC 'Depth of pinion keyway.
    Public txtWGSKeyseatDepthg As New TextBoxKC 'Depth of gear keyway.
    Public txtWGSKeyseatWidthp As New TextBoxKC 'Width of pinion keyway.
    Public txtWGSKeyseatWidthg As New TextBoxKC 'Width of gear keyway.
    Public txtWGSCoefAdd As New TextBoxKC 'Addendum of worm.
    Public txtWGSCoefClear As New TextBoxKC 'Clearance of worm.
    Public txtWGSCoefFillet As New TextBoxKC 'Root Filllet of worm.
    Public txtWGSPressureAngle As New TextBoxKC 'Pressure angle of worm. : Mystery shadow box Fix 9/18/18.
    Public txtWGSPressureAngleNormal As New TextBoxKC 'Pressure angle of worm. : Mystery shadow box Fix 9/18/18.
    'SIDE BUTTONS:
    Public btnWormGearSetCreateInCAD As New ButtonImgKC 'Creates the worm gear in CAD.
    Public cboWormGearSetCreateInCAD As New ComboBoxKC ' Selects which of the two worm gearset parts to be created in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADWormGearSet As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'Hubs
    Public btnHubWormGearSet As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'Inspection
    Public btnInspectWormGearSet As New SideButtonKC 'Button that initiates the inspection and gaging mainscreen.
    'Options
    Public btnOptionsWormGearSet As New SideButtonKC 'Button that initiates the options mainscreen.
    Public nudWGSNumberofTeeth As New NumericUpDownBoxKC 'Number of teeth for worm gear set tooth generator.
    '----------------------------------------------------------------------------------------------------------------
    'SPLINE GEAR TEXTBOXES
    Public cboSplineCreateInCAD As New ComboBoxKC 'Selects which of the two gear parts to be created in CAD.
    Public btnSplineCreateInCAD As New ButtonImgKC 'Creates the spline gear in CAD.
    Public btnSplineCreateGoNotGoINT As New ButtonImgKC 'Creates the spline gear in CAD.
    Public btnSplineCreateGoNotGoEXT As New ButtonImgKC 'Creates the spline gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'CYCLOIDAL GEAR TEXTBOXES
    Public cboCycloidalCreateInCAD As New ComboBoxKC 'Selects which of the two gear parts to be created in CAD.
    Public btnCycloidalCreateInCAD As New ButtonImgKC 'Creates the internal cycloidal gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADcycloidal As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'ELLIPTICAL GEAR TEXTBOXES
    Public cboEllipticalCreateInCAD As New ComboBoxKC 'Selects which of the two gear parts to be created in CAD.
    Public btnEllipticalCreateInCAD As New ButtonImgKC 'Creates the internal cycloidal gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADelliptical As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'SPLINE GEAR TEXTBOXES
    Public nudNumberofTeeth As New NumericUpDownBoxKC 'Number of teeth for spline extruded gear set tooth generator.
    Public cboSplineToothThickness As New ComboBoxKC 'Selects which of the two gear parts to be created in CAD.

    Public cboMajorDiameterEXT As New ComboBoxKC 'External spline CAD tool cutter Root to root diameter.
    Public cboMinorDiameterEXT As New ComboBoxKC 'External spline CAD tool cutter Root to root diameter.
    ''' <summary>
    ''' Declared as ComboBoxKC despite its txt prefix, so code that uses it gets the combo box
    ''' members, not the TextBoxKC ones.
    ''' </summary>
    Public txtSplineSpaceWidth As New ComboBoxKC 'Internal spline CAD tool cutter Space width.
    Public cboMajorDiameterINT As New ComboBoxKC 'Internal spline CAD tool cutter Major diameter.
    Public cboMinorDiameterINT As New ComboBoxKC 'Internal spline CAD tool cutter Minor diameter.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'CAD Creation
    Public btnCADspline As New SideButtonKC 'Button that initiates the setup CAD creation mainscreen.
    'Inspection
    Public btnInspectSpline As New SideButtonKC 'Button that initiates the inspection and gaging mainscreen.
    'Chart
    Public btnChartSpline As New SideButtonKC 'Button that initiates the chart main screen.
    'Options
    Public btnOptionsSpline As New SideButtonKC 'Button that initiates the inspection and gaging mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'SPLINE TEXTBOXES: For Mystery shadow box Fix 9/18/18.
    'Detail Sheet
    Public txtFilletRadiusINT As New TextBoxKC 'Spline Fillet Radius INT.
    Public txtFilletRadiusEXT As New TextBoxKC 'Spline Fillet Radius EXT.
    Public txtDiameterRefDININT As New TextBoxKC 'Spline Reference Diameter INT.
    Public txtDiameterRefDINEXT As New TextBoxKC 'Spline Reference Diameter EXT.
    Public txtAddModCoefINT As New TextBoxKC 'Spline Root Diameter EXT.
    Public txtAddModCoefEXT As New TextBoxKC 'Spline Root Diameter EXT.
    Public txtModificationINT As New TextBoxKC 'Spline Root Diameter EXT.
    Public txtModificationEXT As New TextBoxKC 'Spline Root Diameter EXT.

    Public cboGagesEXT As New ComboBoxKC 'Spline Major Diameter EXT.
    Public cboGagesINT As New ComboBoxKC 'Spline Major Diameter INT.
    Public txtSplineDiameterMajorMaximumEXT As New TextBoxKC 'Spline Major Diameter EXT Maximum
    Public txtSplineDiameterMajorMaximumINT As New TextBoxKC 'Spline Major Diameter INT Maximum
    Public txtSplineDiameterMajorMinimumEXT As New TextBoxKC 'Spline Major Diameter EXT Minimum.
    Public txtSplineDiameterMajorMinimumINT As New TextBoxKC 'Spline Major Diameter INT Minimum.
    Public txtSplineDiameterMinorMaximumEXT As New TextBoxKC 'Spline Minor Diameter EXT Maximum.
    Public txtSplineDiameterMinorMaximumINT As New TextBoxKC 'Spline Minor Diameter INT Maximum.
    Public txtSplineDiameterMinorMinimumEXT As New TextBoxKC 'Spline Minor Diameter EXT Minimum.
    Public txtSplineDiameterMinorMinimumINT As New TextBoxKC 'Spline Minor Diameter INT Minimum.
    Public txtSplineSpaceWidthActualMaximumINT As New TextBoxKC 'Spline Actual Space Width INT - Maximum
    Public txtSplineSpaceWidthActualMaximumEXT As New TextBoxKC 'Spline Actual Space Width EXT - Maximum
    Public txtSplineSpaceWidthActualMinimumINT As New TextBoxKC 'Spline Actual Space Width INT - Minimum
    Public txtSplineSpaceWidthActualMinimumEXT As New TextBoxKC 'Spline Actual Space Width EXT - Minimum
    Public txtSplineSpaceWidthEffectiveMaximumINT As New TextBoxKC 'Spline Effective Space Width INT - Maximum.
    Public txtSplineSpaceWidthEffectiveMaximumEXT As New TextBoxKC 'Spline Effective Space Width EXT - Maximum.
    Public txtSplineSpaceWidthEffectiveMinimumINT As New TextBoxKC 'Spline Effective Space Width INT - Minimum.
    Public txtSplineSpaceWidthEffectiveMinimumEXT As New TextBoxKC 'Spline Effective Space Width EXT - Minimum.
    Public lblPitchDiameterofPins As New LabelKC
    'Spline Gage Options
    Public chkShowLineofAction As New CheckBoxKC  'Shows the line of action. : Mystery shadow box Fix 9/18/18.
    Public chkShowOverUnderPins As New CheckBoxKC  'Shows over underpins or balls on globals diameter calculations. : Mystery shadow box Fix 9/18/18.
    Public chkShowOverUnderPinsSplines As New CheckBoxKC  'Shows over underpins or balls on globals diameter calculations. : Mystery shadow box Fix 9/18/18.
    Public chkInternalSplineBorePinion As New CheckBoxKC  'Shows the main bore of the spline.
    Public chkInternalSplineBoreGear As New CheckBoxKC  'Shows the main bore of the spline.
    '----------------------------------------------------------------------------------------------------------------
    'SIDERETRACTOR
    Public btnSideRetractor As New SideRetactor ' Asymmetrically contracts or expands the retractor.
    '----------------------------------------------------------------------------------------------------------------
    'SPUR GEAR SIZING ASSISTANT CONTROLS
    Public slrSpurBalance As New SliderKC ' slider for spur gears.
    Public mySpurSizingTab As New TabsKC ' Controls the tabs on the sizing form.
    Public btnSpurSizingRefresh As New ButtonImgKC ' Clears the spur gear's sizing assistant form.
    Public mySpurTabCAD As New TabsKC ' Controls the tabs for creating a gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'BEVEL CREATE IN CAD TAB CONTROLS
    Public myBevelTabCAD As New TabsKC ' Tab controls for creating a bevel gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'SPROCKET CREATE IN CAD TAB CONTROLS
    Public mySprocketsTabCAD As New TabsKC ' tab controls for creating a sprocket in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'GEAR BELT CREATE IN CAD TAB CONTROLS
    Public myGearBeltTabCAD As New TabsKC ' tab controls for creating a gear belt in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'BELT PULLEY CREATE IN CAD TAB CONTROLS
    Public myBeltPulleyTabCAD As New TabsKC ' tab controls for creating a belt pulley in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'WORM GEAR CREATE IN CAD TAB CONTROLS
    Public myWGSTabCAD As New TabsKC ' tab controls for creating a worm gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'CYCLOIDAL CREATE IN CAD TAB CONTROLS
    Public myCycloidalTabCAD As New TabsKC ' tab controls for creating a cycloidal gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'ELLIPTICAL CREATE IN CAD TAB CONTROLS
    Public myEllipticalTabCAD As New TabsKC ' tab controls for creating a elliptical gear in CAD.
    '----------------------------------------------------------------------------------------------------------------
    'LABELS:
    Public lblFormTitle As New LabelKC
    Public lblFormTitleGraphicsScreen As New LabelKC
    '----------------------------------------------------------------------------------------------------------------
    'BUTTONS:
    Public btnExit As New ExitButton 'Button that exits the program.
    Public btnMax As New MaxButton 'Button that forces a resize of the form to fit the entire screen.
    Public btnMin As New MinButton 'Button that forces a resize of the form to readjust to it's original size.
    Public btnMaxGraphicsScreen As New MaxButton 'Button that forces a resize of the form to fit the entire screen.
    Public btnMinGraphicsScreen As New MinButton 'Button that forces a resize of the form to readjust to it's original size.
    Public btnTether As New TetherButtonKC 'Button that displays help tools for the user when on a specific page of the program.
    Public btnNotesButton As New NotesButtonKC 'Button that displays the notepad for the user to make notes with.
    Public btnOptions As New OptionsButton 'Button that displays the options form for the user.
    '----------------------------------------------------------------------------------------------------------------
    'SLIDER BAR:
    Public slrColorGradient As New SliderKC 'Control that changes the gradient color on the forms.
    Public btnUndo As New UndoButton 'Button that undoes the last change.
    Public btnRedo As New RedoButton 'Button that redoes the last undone change.
    '----------------------------------------------------------------------------------------------------------------
    'FORMFRAME:
    Public FormFrameMS As New FormFrameKC 'Form that displays the main screen.
    '----------------------------------------------------------------------------------------------------------------
    'SIDE BUTTONS:
    'Spur
    'Hubs
    Public btnHubSpur As New SideButtonKC 'Button that initiates the CAD hub creation mainscreen.
    'Planetary
    Public btnPlanetSpur As New SideButtonKC 'Button that initiates the planetary spur gear main screen.
    'Balance Id
    Public btnBalanceSpur As New SideButtonKC 'Button that initiates the balance id mainscreen.
    'Inspection
    Public btnInspectSpur As New SideButtonKC 'Button that initiates the inspection and gaging mainscreen.
    'Sizing
    Public btnSizingSpur As New SideButtonKC 'Button that initiates the sizing assistant mainscreen.
    'Options
    Public btnOptionsSpur As New SideButtonKC 'Button that initiates the options mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'Bevel
    'Hubs
    Public btnHubBevel As New SideButtonKC 'Button that initiates the CAD hub creation mainscreen.
    'Inspection
    Public btnInspectBevel As New SideButtonKC 'Button that initiates the inspection and gaging mainscreen.
    'Crowning
    Public btnCrowningBevel As New SideButtonKC 'Button that initiates the crowning mainscreen.
    'Hunting
    Public btnHuntingBevel As New SideButtonKC 'Button that initiates the hunting and setup mainscreen.
    '----------------------------------------------------------------------------------------------------------------
    'SPLINE COMBO BOXES: For Mystery shadow box Fix 9/18/18.
    'INSPECT TAB
    Public mySplineInspectTab As New TabsKC 'Controls the tabs on the inspect form.
    Public mySplineTabCAD As New TabsKC 'Controls the tabs for creating a spline gear in CAD.
    Public lblSplineToleranceClass As New LabelKC
    Public lblSplineFitClass As New LabelKC
    Public lblHubFit As New LabelKC
    Public lblAee As New LabelKC
    Public lblAeiE As New LabelKC
    Public lblAei As New LabelKC
    Public lblShaftFit As New LabelKC
    Public lblAse As New LabelKC
    Public lblAseE As New LabelKC
    Public lblAsi As New LabelKC
    Public txtAee As New TextBoxKC
    Public txtAeiE As New TextBoxKC
    Public txtAei As New TextBoxKC
    Public txtAse As New TextBoxKC
    Public txtAseE As New TextBoxKC
    Public txtAsi As New TextBoxKC
    Public cboFitClassINT As New ComboBoxKC
    Public cboFitClassEXT As New ComboBoxKC
    Public cboClassINT As New ComboBoxKC
    Public cboClassEXT As New ComboBoxKC
    '----------------------------------------------------------------------------------------------------------------
    'FormSIZING: For Mystery shadow box Fix 9/18/18.
    Public intFormWidthRetracted As Short = 800
    ''' <summary>
    ''' Each width table holds three Short entries, so index it with 0 to 2 only, and keep each
    ''' width within the Short limit of 32767. Some of the tables below set their own literals;
    ''' those with 800 and 685 in the first two entries differ only in the third, for example 1100
    ''' instead of 1050 for intFormWidthWGSHub.
    ''' </summary>
    Public intFormWidthStandard() As Short = {800, 685, 1050}
    ''' <summary>
    ''' intSpurColumns2Gears and intSpurColumns3Gears hold the same numbers, but they are two
    ''' separate arrays. Writing an element of one leaves the other unchanged, unlike the shared
    ''' tables below.
    ''' </summary>
    Public intSpurColumns2Gears() As Short = {800, 800, 1200}
    Public intSpurColumns3Gears() As Short = {800, 800, 1200}
    Public intSpurColumns4Gears() As Short = {850, 850, 1250}
    ''' <summary>
    ''' This assigns the array reference, not a copy. intFormWidthWGSCAD, intFormWidthWGSInspect,
    ''' intFormWidthWGSCrowning and intFormWidthWGSOptions all point at the same array as
    ''' intFormWidthStandard. For example, setting intFormWidthWGSCAD(2) = 1100 changes the third
    ''' width for all five names. A table that must differ needs its own literal, as
    ''' intFormWidthWGSHub has. intFormWidthStandard must also stay declared above these lines:
    ''' shared initializers run in textual order, and a table read before its initializer has run is
    ''' still Nothing.
    ''' </summary>
    Public intFormWidthWGSCAD() As Short = intFormWidthStandard
    Public intFormWidthWGSHub() As Short = {800, 685, 1100}
    Public intFormWidthWGSInspect() As Short = intFormWidthStandard
    Public intFormWidthWGSCrowning() As Short = intFormWidthStandard
    Public intFormWidthWGSOptions() As Short = intFormWidthStandard
    Public intFormWidthSplineCAD() As Short = {800, 685, 1100}
    Public intFormWidthSplineHub() As Short = {800, 685, 1200}
    Public intFormWidthSplineInspect() As Short = {800, 685, 1000}
    Public intFormWidthSplineDiameter() As Short = {800, 685, 1000}
    Public intFormWidthSplineSpaceWidth() As Short = {800, 685, 1000}
    Public intFormWidthSplineChart() As Short = {800, 685, 1200}
    Public intFormWidthSplineOptions() As Short = {800, 685, 1000}
    '----------------------------------------------------------------------------------------------------------------
    'New and used to create up and down events for text boxes.
    Public EditingATextBox As Boolean = False 'Allows the wndProc function on forms to tell
    Public EditingTextBoxMouseOverName As String = "" 'Name of Editing Text Box.
    Public UsingADropDown As Boolean = False 'Allows the wndProc function on forms to tell
    Public OverADropDownButton As Boolean = False 'Allows the wndProc function on forms to tell.
    Public DropDownArrayName As String = "" 'Name of Drop Down Being Used.
    '----------------------------------------------------------------------------------------------------------------
    Public btnLastExpansionButtonPushed As String = "nothingYet"

    Public blnKeep_grdDataAlive As Boolean = False

    ''' <summary>
    ''' Returns a new collection with the same items in the same order. Adding to or removing from
    ''' the copy leaves colIN unchanged. For reference-type items such as the controls here, the
    ''' items themselves are not cloned: the copy refers to the same objects, so changing a control
    ''' reached through the copy changes it everywhere.
    ''' </summary>
    Public Function CopyCollection(ByVal colIN As Collection) As Collection
        Dim ColOUT As New Collection
        ' An empty colIN gives an empty copy. Passing Nothing makes this For Each throw a
        ' NullReferenceException.
        For Each obj As Object In colIN
            ' Items are added without keys, so any keys in colIN are dropped. The copy can be read
            ' only by index or by For Each, and a lookup by key fails.
            ColOUT.Add(obj)
        Next
        Return ColOUT
    End Function

End Module

' Background and on-demand update checks are handed to an external updater process, the borderless
' window style is set, and this form's drawable items are painted according to the expanded or
' retracted state. The gradient factor is mapped onto a slider, and frmGearTrax is docked just
' below this form (or released) with a bg flag recording the first docking.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs StartSilent on a new thread so its two-second wait and the process launch do not block
    ''' the caller.
    ''' </summary>
    Private Sub CheckForUpdate()

        Dim UpdateThread As New Threading.Thread( _
            New Threading.ThreadStart(AddressOf StartSilent))

        UpdateThread.Start()

    End Sub

    Private Sub StartSilent()

        System.Threading.Thread.Sleep(2000)

        Try
            Dim p As Process = Process.Start(updaterModulePath, "/silent")
            ' Close only releases this Process handle; any failure to start the updater is
            ' swallowed, so nothing reports it.
            p.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckForUpdateUser()
        Try
            Dim p As Process = Process.Start(updaterModulePath, "/checknow")
            p.Close()
        Catch ex As Exception
            ' Unlike the silent path, launch errors here are shown to the user.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    'advanced displays

    'Used to create window with no titlebar or borders.
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Assigns rather than ORs, so every base style bit is replaced by &HA0000.
            cp.Style = &HA << 16
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Items are late-bound and drawn in three passes (colActive, colControlsForm,
    ''' colExpandedCollection), so later passes paint over earlier ones.
    ''' </summary>
    Private Sub DrawScreen0(ByRef GFX As Drawing.Graphics)

        For Each o As Object In colActive
            If o.visible = True Then
                If o.VisibleEnabledOnExpandedOnly = True Then
                    If IsExpanded = True Then

                        ' Right-aligns the item 2 px inside the edge: width 300, item 50 gives
                        ' left 248.
                        o.left = Me.Width - 2 - o.width
                        o.draw(GFX)

                    End If

                ElseIf o.VisibleEnabledOnRetractedOnly = True Then

                    If IsExpanded = False Then

                        o.draw(GFX)
                    End If

                Else
                    o.draw(GFX)
                End If
            End If
        Next

        'controls

        For Each o As Object In colControlsForm
            If o.visible = True Then
                If o.VisibleEnabledOnExpandedOnly = True Then
                    If IsExpanded = True Then
                        o.draw(GFX)
                    End If
                ElseIf o.VisibleEnabledOnRetractedOnly = True Then

                    If IsExpanded = False Then
                        o.draw(GFX)
                    End If


                Else
                    If o.visible = True Then
                        o.draw(GFX)
                    End If
                End If
            End If
        Next

        'expanded only

        For Each o As Object In colExpandedCollection
            ' This pass ignores IsExpanded and draws any visible item.
            If o.visible = True Then
                o.draw(GFX)
            End If
        Next

    End Sub

    Public Sub SetGradientSlider()

        Dim value As Double = objOptions.Style.dblGradientFactor * 100

        ' Factor 0 gives 50, 1 gives 100, -1 gives 0, and 0.5 gives 75.
        slrColorGradient.Value = CShort(50 + (value / 2))

    End Sub

    Public Sub Tether(ByVal blnTether As Boolean)
        'physically tether the bottom of the window to the top of the currently active window
        'using form2

        If blnTether = True Then
            'is nothing, set it to tether type 1
            'the form is resizable, draggable, minmized, and maximized
            'but connected physically to the top of frmGearProp

            frmGearTrax.FormBorderStyle = FormBorderStyle.None
            frmGearTrax.WindowState = FormWindowState.Normal

            frmGearTrax.picScreen2.Height = 45

            frmGearTrax.Left = Me.Left - 0
            ' Reads Me.Height before the next line changes it, so frmGearTrax sits at the old
            ' bottom edge.
            frmGearTrax.Top = Me.Top + (Me.Height)
            Me.Height = 500

            ' bg of 0 marks the first tether, so frmGearTrax is sized to 400 once; untethering
            ' resets bg.
            If bg = 0 Then
                bg = Me.Height
                frmGearTrax.Height = 400
            End If

            frmGearTrax.Width = Me.Width + 0

            myToolBars.Top = 5

            frmGearTrax.MinimizeBox = False
            frmGearTrax.MaximizeBox = False


        Else
            'set it to 2..none' and restore default properties
            frmGearTrax.picScreen2.Height = 74

            ' Restores only these values; frmGearTrax keeps its border and min/max settings.
            myToolBars.Top = 30
            bg = 0
        End If
    End Sub

End Class

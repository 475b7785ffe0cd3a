Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.IO.Compression

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Designer"


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Me.Allg_OZP1.Location = New System.Drawing.Point(342, 65)
        Me.Allg_OZP1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_OZP1.Name = "Allg_OZP1"
        Me.Allg_OZP1.Size = New System.Drawing.Size(150, 15)
        Me.Allg_OZP1.TabIndex = 110
        '
        'Allg_UnitType1
        '
        Me.Allg_UnitType1.BackColor = System.Drawing.Color.White
        Me.Allg_UnitType1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_UnitType1.ForeColor = System.Drawing.Color.Black
        Me.Allg_UnitType1.Location = New System.Drawing.Point(100, 1)
        Me.Allg_UnitType1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_UnitType1.Name = "Allg_UnitType1"
        Me.Allg_UnitType1.ReadOnly = True
        Me.Allg_UnitType1.Size = New System.Drawing.Size(25, 13)
        Me.Allg_UnitType1.TabIndex = 176
        Me.Allg_UnitType1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ1
        '
        Me.xOZ1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xOZ1.BackColor = System.Drawing.Color.Gainsboro
        Me.xOZ1.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xOZ1.FlatAppearance.BorderSize = 0
        Me.xOZ1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xOZ1.Location = New System.Drawing.Point(1, 1)
        Me.xOZ1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xOZ1.Name = "xOZ1"
        Me.xOZ1.Size = New System.Drawing.Size(13, 13)
        Me.xOZ1.TabIndex = 175
        Me.xOZ1.TabStop = False
        Me.xOZ1.Tag = ""
        Me.xOZ1.UseVisualStyleBackColor = False
        '
        'Allg_OZ1
        '
        Me.Allg_OZ1.BackColor = System.Drawing.Color.White
        Me.Allg_OZ1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_OZ1.ForeColor = System.Drawing.Color.Black
        Me.Allg_OZ1.Location = New System.Drawing.Point(15, 1)
        Me.Allg_OZ1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_OZ1.Name = "Allg_OZ1"
        Me.Allg_OZ1.Size = New System.Drawing.Size(75, 13)
        Me.Allg_OZ1.TabIndex = 0
        '
        'Allg_FormelP1
        '
        Me.Allg_FormelP1.BackColor = System.Drawing.Color.DarkGray
        Me.Allg_FormelP1.Controls.Add(Me.xFunction1)
        Me.Allg_FormelP1.Controls.Add(Me.xSpalten1)
        Me.Allg_FormelP1.Controls.Add(Me.Allg_Formel1)
        Me.Allg_FormelP1.Location = New System.Drawing.Point(508, 65)
        Me.Allg_FormelP1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_FormelP1.Name = "Allg_FormelP1"
        Me.Allg_FormelP1.Size = New System.Drawing.Size(150, 15)
        Me.Allg_FormelP1.TabIndex = 109
        '
        'xFunction1
        '
        Me.xFunction1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xFunction1.BackColor = System.Drawing.Color.Gainsboro
        Me.xFunction1.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xFunction1.FlatAppearance.BorderSize = 0
        Me.xFunction1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xFunction1.Location = New System.Drawing.Point(15, 1)
        Me.xFunction1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xFunction1.Name = "xFunction1"
        Me.xFunction1.Size = New System.Drawing.Size(13, 13)
        Me.xFunction1.TabIndex = 175
        Me.xFunction1.TabStop = False
        Me.xFunction1.Tag = ""
        Me.xFunction1.UseVisualStyleBackColor = False
        '
        'xSpalten1
        '
        Me.xSpalten1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xSpalten1.BackColor = System.Drawing.Color.Gainsboro
        Me.xSpalten1.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xSpalten1.FlatAppearance.BorderSize = 0
        Me.xSpalten1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xSpalten1.Location = New System.Drawing.Point(1, 1)
        Me.xSpalten1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xSpalten1.Name = "xSpalten1"
        Me.xSpalten1.Size = New System.Drawing.Size(13, 13)
        Me.xSpalten1.TabIndex = 174
        Me.xSpalten1.TabStop = False
        Me.xSpalten1.Tag = ""
        Me.xSpalten1.UseVisualStyleBackColor = False
        '
        'Allg_Formel1
        '
        Me.Allg_Formel1.BackColor = System.Drawing.Color.White
        Me.Allg_Formel1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_Formel1.ForeColor = System.Drawing.Color.Black
        Me.Allg_Formel1.Location = New System.Drawing.Point(29, 1)
        Me.Allg_Formel1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_Formel1.Name = "Allg_Formel1"
        Me.Allg_Formel1.Size = New System.Drawing.Size(100, 13)
        Me.Allg_Formel1.TabIndex = 0
        '
        'Allg_FilterP
        '
        Me.Allg_FilterP.BackColor = System.Drawing.Color.DarkGray
        Me.Allg_FilterP.Controls.Add(Me.xAllg_Filter)
        Me.Allg_FilterP.Controls.Add(Me.Allg_Filter)
        Me.Allg_FilterP.Location = New System.Drawing.Point(90, 61)
        Me.Allg_FilterP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_FilterP.Name = "Allg_FilterP"
        Me.Allg_FilterP.Size = New System.Drawing.Size(150, 15)
        Me.Allg_FilterP.TabIndex = 107
        '
        'xAllg_Filter
        '
        Me.xAllg_Filter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xAllg_Filter.BackColor = System.Drawing.Color.Gainsboro
        Me.xAllg_Filter.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xAllg_Filter.FlatAppearance.BorderSize = 0
        Me.xAllg_Filter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xAllg_Filter.Location = New System.Drawing.Point(1, 1)
        Me.xAllg_Filter.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xAllg_Filter.Name = "xAllg_Filter"
        Me.xAllg_Filter.Size = New System.Drawing.Size(13, 13)
        Me.xAllg_Filter.TabIndex = 176
        Me.xAllg_Filter.TabStop = False
        Me.xAllg_Filter.Tag = ""
        Me.xAllg_Filter.UseVisualStyleBackColor = False
        '
        'Allg_Filter
        '
        Me.Allg_Filter.BackColor = System.Drawing.Color.Gainsboro
        Me.Allg_Filter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_Filter.ForeColor = System.Drawing.Color.Black
        Me.Allg_Filter.Location = New System.Drawing.Point(15, 1)
        Me.Allg_Filter.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_Filter.Name = "Allg_Filter"
        Me.Allg_Filter.ReadOnly = True
        Me.Allg_Filter.Size = New System.Drawing.Size(133, 13)
        Me.Allg_Filter.TabIndex = 0
        Me.Allg_Filter.TabStop = False
        '
        'Allg_FilterLabel
        '
        Me.Allg_FilterLabel.AutoSize = True
        Me.Allg_FilterLabel.Location = New System.Drawing.Point(14, 61)
        Me.Allg_FilterLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Allg_FilterLabel.Name = "Allg_FilterLabel"
        Me.Allg_FilterLabel.Size = New System.Drawing.Size(76, 13)
        Me.Allg_FilterLabel.TabIndex = 108
        Me.Allg_FilterLabel.Text = "Aktueller Filter:"
        '
        'FilterListP
        '
        Me.FilterListP.BackColor = System.Drawing.Color.Silver
        Me.FilterListP.Controls.Add(Me.FilterList)
        Me.FilterListP.Location = New System.Drawing.Point(19, 128)
        Me.FilterListP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.FilterListP.Name = "FilterListP"
        Me.FilterListP.Size = New System.Drawing.Size(94, 73)
        Me.FilterListP.TabIndex = 66
        '
        'FilterList
        '
        Me.FilterList.AllowDrop = True
        Me.FilterList.BackColor = System.Drawing.Color.White
        Me.FilterList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FilterList.FullRowSelect = True
        Me.FilterList.Location = New System.Drawing.Point(1, 1)
        Me.FilterList.Name = "FilterList"
        Me.FilterList.ShowLines = False
        Me.FilterList.ShowNodeToolTips = True
        Me.FilterList.ShowPlusMinus = False
        Me.FilterList.ShowRootLines = False
        Me.FilterList.Size = New System.Drawing.Size(75, 58)
        Me.FilterList.TabIndex = 79
        Me.FilterList.Tag = ""
        '
        'pan_Modul
        '
        Me.pan_Modul.BackColor = System.Drawing.Color.White
        Me.pan_Modul.Controls.Add(Me.tab_TABtrenner2)
        Me.pan_Modul.Controls.Add(Me.tab_TABtrenner1)
        Me.pan_Modul.Controls.Add(Me.tab_TABexcel)
        Me.pan_Modul.Controls.Add(Me.tab_TABonorm)
        Me.pan_Modul.Controls.Add(Me.tab_TAB1)
        Me.pan_Modul.Controls.Add(Me.tab_TAB2)
        Me.pan_Modul.Controls.Add(Me.tab_TAB3)
        Me.pan_Modul.Controls.Add(Me.tab_TABgaeb)
        Me.pan_Modul.Location = New System.Drawing.Point(0, 0)
        Me.pan_Modul.Name = "pan_Modul"
        Me.pan_Modul.Size = New System.Drawing.Size(142, 345)
        Me.pan_Modul.TabIndex = 19
        '
        'tab_TABtrenner2
        '
        Me.tab_TABtrenner2.AutoSize = True
        Me.tab_TABtrenner2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TABtrenner2.Enabled = False
        Me.tab_TABtrenner2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TABtrenner2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TABtrenner2.ForeColor = System.Drawing.Color.Black
        Me.tab_TABtrenner2.Location = New System.Drawing.Point(4, 184)
        Me.tab_TABtrenner2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TABtrenner2.Name = "tab_TABtrenner2"
        Me.tab_TABtrenner2.Size = New System.Drawing.Size(39, 25)
        Me.tab_TABtrenner2.TabIndex = 22
        Me.tab_TABtrenner2.TabStop = False
        Me.tab_TABtrenner2.Text = "xxxx"
        Me.tab_TABtrenner2.UseVisualStyleBackColor = True
        '
        'tab_TABtrenner1
        '
        Me.tab_TABtrenner1.AutoSize = True
        Me.tab_TABtrenner1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TABtrenner1.Enabled = False
        Me.tab_TABtrenner1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TABtrenner1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TABtrenner1.ForeColor = System.Drawing.Color.Black
        Me.tab_TABtrenner1.Location = New System.Drawing.Point(2, 49)
        Me.tab_TABtrenner1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TABtrenner1.Name = "tab_TABtrenner1"
        Me.tab_TABtrenner1.Size = New System.Drawing.Size(39, 25)
        Me.tab_TABtrenner1.TabIndex = 21
        Me.tab_TABtrenner1.TabStop = False
        Me.tab_TABtrenner1.Text = "xxxx"
        Me.tab_TABtrenner1.UseVisualStyleBackColor = True
        '
        'tab_TABexcel
        '
        Me.tab_TABexcel.AutoSize = True
        Me.tab_TABexcel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TABexcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TABexcel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TABexcel.Location = New System.Drawing.Point(3, 148)
        Me.tab_TABexcel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TABexcel.Name = "tab_TABexcel"
        Me.tab_TABexcel.Size = New System.Drawing.Size(45, 25)
        Me.tab_TABexcel.TabIndex = 20
        Me.tab_TABexcel.TabStop = False
        Me.tab_TABexcel.Text = "Excel"
        Me.tab_TABexcel.UseVisualStyleBackColor = False
        '
        'tab_TABonorm
        '
        Me.tab_TABonorm.AutoSize = True
        Me.tab_TABonorm.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TABonorm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TABonorm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TABonorm.Location = New System.Drawing.Point(5, 119)
        Me.tab_TABonorm.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TABonorm.Name = "tab_TABonorm"
        Me.tab_TABonorm.Size = New System.Drawing.Size(60, 25)
        Me.tab_TABonorm.TabIndex = 19
        Me.tab_TABonorm.TabStop = False
        Me.tab_TABonorm.Text = "ÖNORM"
        Me.tab_TABonorm.UseVisualStyleBackColor = False
        '
        'tab_TABgaeb
        '
        Me.tab_TABgaeb.AutoSize = True
        Me.tab_TABgaeb.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TABgaeb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TABgaeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TABgaeb.Location = New System.Drawing.Point(4, 91)
        Me.tab_TABgaeb.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TABgaeb.Name = "tab_TABgaeb"
        Me.tab_TABgaeb.Size = New System.Drawing.Size(48, 25)
        Me.tab_TABgaeb.TabIndex = 18
        Me.tab_TABgaeb.TabStop = False
        Me.tab_TABgaeb.Text = "GAEB"
        Me.tab_TABgaeb.UseVisualStyleBackColor = False
        '
        'fGrid
        '
        Me.fGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fGrid.Location = New System.Drawing.Point(12, 12)
        Me.fGrid.Name = "fGrid"
        Me.fGrid.Size = New System.Drawing.Size(494, 209)
        Me.fGrid.TabIndex = 0
        '
        'Fokus
        '
        Me.Fokus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Fokus.ForeColor = System.Drawing.Color.Black
        Me.Fokus.Location = New System.Drawing.Point(2, 351)
        Me.Fokus.Name = "Fokus"
        Me.Fokus.Size = New System.Drawing.Size(48, 20)
        Me.Fokus.TabIndex = 20
        '
        'Blender
        '
        Me.Blender.BackColor = System.Drawing.Color.Lime
        Me.Blender.Controls.Add(Me.InfoBox)
        Me.Blender.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Blender.Location = New System.Drawing.Point(160, 628)
        Me.Blender.Name = "Blender"
        Me.Blender.Size = New System.Drawing.Size(456, 50)
        Me.Blender.TabIndex = 18
        Me.Blender.TabStop = False
        Me.Blender.Visible = False
        '
        'InfoBox
        '
        Me.InfoBox.BackColor = System.Drawing.Color.Yellow
        Me.InfoBox.Controls.Add(Me.InfoCancel)
        Me.InfoBox.Controls.Add(Me.InfoTMP)
        Me.InfoBox.Controls.Add(Me.Info)
        Me.InfoBox.Controls.Add(Me.InfoProgressHG)
        Me.InfoBox.Location = New System.Drawing.Point(10, 10)
        Me.InfoBox.Name = "InfoBox"
        Me.InfoBox.Size = New System.Drawing.Size(350, 25)
        Me.InfoBox.TabIndex = 19
        Me.InfoBox.Visible = False
        '
        'InfoTMP
        '
        Me.InfoTMP.BackColor = System.Drawing.Color.White
        Me.InfoTMP.Cursor = System.Windows.Forms.Cursors.Default
        Me.InfoTMP.ForeColor = System.Drawing.Color.DimGray
        Me.InfoTMP.Location = New System.Drawing.Point(244, 0)
        Me.InfoTMP.Margin = New System.Windows.Forms.Padding(0)
        Me.InfoTMP.Name = "InfoTMP"
        Me.InfoTMP.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.InfoTMP.Size = New System.Drawing.Size(59, 21)
        Me.InfoTMP.TabIndex = 3
        Me.InfoTMP.Text = "Label1"
        Me.InfoTMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.InfoTMP.Visible = False
        '
        'Info
        '
        Me.Info.BackColor = System.Drawing.Color.White
        Me.Info.Cursor = System.Windows.Forms.Cursors.Default
        Me.Info.ForeColor = System.Drawing.Color.DimGray
        Me.Info.Location = New System.Drawing.Point(40, 0)
        Me.Info.Margin = New System.Windows.Forms.Padding(0)
        Me.Info.Name = "Info"
        Me.Info.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Info.Size = New System.Drawing.Size(191, 17)
        Me.Info.TabIndex = 2
        Me.Info.Text = "Label1"
        Me.Info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Info.Visible = False
        '
        'InfoProgressHG
        '
        Me.InfoProgressHG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.InfoProgressHG.BackColor = System.Drawing.Color.White
        Me.InfoProgressHG.Controls.Add(Me.InfoProgress)
        Me.InfoProgressHG.Location = New System.Drawing.Point(0, 18)
        Me.InfoProgressHG.Name = "InfoProgressHG"
        Me.InfoProgressHG.Size = New System.Drawing.Size(348, 4)
        Me.InfoProgressHG.TabIndex = 1
        '
        'InfoProgress
        '
        Me.InfoProgress.BackColor = System.Drawing.SystemColors.Highlight
        Me.InfoProgress.Location = New System.Drawing.Point(0, 0)
        Me.InfoProgress.Name = "InfoProgress"
        Me.InfoProgress.Size = New System.Drawing.Size(45, 10)
        Me.InfoProgress.TabIndex = 0
        Me.InfoProgress.TabStop = False
        '
        'pan_ModulTop
        '
        Me.pan_ModulTop.BackColor = System.Drawing.Color.Silver
        Me.pan_ModulTop.Location = New System.Drawing.Point(56, 352)
        Me.pan_ModulTop.Name = "pan_ModulTop"
        Me.pan_ModulTop.Size = New System.Drawing.Size(85, 10)
        Me.pan_ModulTop.TabIndex = 21
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1857, 726)
        Me.Controls.Add(Me.pan_ModulTop)
        Me.Controls.Add(Me.Blender)
        Me.Controls.Add(Me.Fokus)
        Me.Controls.Add(Me.pan_Modul)
        Me.Controls.Add(Me.pan_Tab3)
        Me.Controls.Add(Me.pan_Tab2)
        Me.Controls.Add(Me.pan_Tab1)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.MinimumSize = New System.Drawing.Size(820, 450)
        Me.Name = "Form_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "syrora Attributeditor"
        CType(Me.DatagridViewAuswertung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewFuss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InfoCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLinks.ResumeLayout(False)
        Me.PanelLinksUnten.ResumeLayout(False)
        Me.HeaderHG.ResumeLayout(False)
        Me.HeaderHG.PerformLayout()
        CType(Me.GliederSelectHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeaderCol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLinksOben.ResumeLayout(False)
        CType(Me.MatSelectH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeaderLinks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRechts.ResumeLayout(False)
        Me.PanelRechts.PerformLayout()
        CType(Me.But_AllplanReloadT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.But_AllplanSendenT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SucheHG.ResumeLayout(False)
        Me.PanelRechtsOben.ResumeLayout(False)
        CType(Me.DataGridViewFilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewFussHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.But_Trenner2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.But_Trenner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRechtsUnten.ResumeLayout(False)
        CType(Me.MengeRevit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DatagridViewSUB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelRechtsUntenHG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.A_Pan.ResumeLayout(False)
        Me.A_Pan.PerformLayout()
        CType(Me.HeaderRechts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_Tab1.ResumeLayout(False)
        Me.pan_Tab2.ResumeLayout(False)
        CType(Me.But_Trenner12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.G21.ResumeLayout(False)
        Me.G21.PerformLayout()
        CType(Me.But_Trenner11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.G_Top.ResumeLayout(False)
        CType(Me.AVAexport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AVAgrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.G_Bottom.ResumeLayout(False)
        CType(Me.MengeAVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.G_PanelHG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.G_Panel.ResumeLayout(False)
        Me.G_Panel.PerformLayout()
        CType(Me.G_Trenner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.G_Trenner2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.G_Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_Tab3.ResumeLayout(False)
        Me.pan_Tab3.PerformLayout()
        Me.Allg_FormelP9.ResumeLayout(False)
        Me.Allg_FormelP9.PerformLayout()
        Me.Allg_OZP9.ResumeLayout(False)
        Me.Allg_OZP9.PerformLayout()
        Me.Glob_FilterP.ResumeLayout(False)
        Me.Glob_FilterP.PerformLayout()
        CType(Me.X_AddT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SaveFilterL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.X_SucheP.ResumeLayout(False)
        Me.X_SucheP.PerformLayout()
        CType(Me.X_Trenner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OZfunctionsP.ResumeLayout(False)
        Me.OZspaltenP.ResumeLayout(False)
        Me.OZgridP.ResumeLayout(False)
        CType(Me.H_HeaderL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OZgrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.H21.ResumeLayout(False)
        Me.H21.PerformLayout()
        CType(Me.H_Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Allg_FormelP8.ResumeLayout(False)
        Me.Allg_FormelP8.PerformLayout()
        Me.Allg_FormelP7.ResumeLayout(False)
        Me.Allg_FormelP7.PerformLayout()
        Me.Allg_FormelP6.ResumeLayout(False)
        Me.Allg_FormelP6.PerformLayout()
        Me.Allg_OZP8.ResumeLayout(False)
        Me.Allg_OZP8.PerformLayout()
        Me.Allg_OZP7.ResumeLayout(False)
        Me.Allg_OZP7.PerformLayout()
        Me.Allg_OZP6.ResumeLayout(False)
        Me.Allg_OZP6.PerformLayout()
        Me.Allg_FormelP5.ResumeLayout(False)
        Me.Allg_FormelP5.PerformLayout()
        Me.Allg_FormelP4.ResumeLayout(False)
        Me.Allg_FormelP4.PerformLayout()
        Me.Allg_FormelP3.ResumeLayout(False)
        Me.Allg_FormelP3.PerformLayout()
        Me.Allg_FormelP2.ResumeLayout(False)
        Me.Allg_FormelP2.PerformLayout()
        Me.Allg_OZP5.ResumeLayout(False)
        Me.Allg_OZP5.PerformLayout()
        Me.Allg_OZP4.ResumeLayout(False)
        Me.Allg_OZP4.PerformLayout()
        Me.Allg_OZP3.ResumeLayout(False)
        Me.Allg_OZP3.PerformLayout()
        Me.Allg_OZP2.ResumeLayout(False)
        Me.Allg_OZP2.PerformLayout()
        Me.Allg_OZP1.ResumeLayout(False)
        Me.Allg_OZP1.PerformLayout()
        Me.Allg_FormelP1.ResumeLayout(False)
        Me.Allg_FormelP1.PerformLayout()
        Me.Allg_FilterP.ResumeLayout(False)
        Me.Allg_FilterP.PerformLayout()
        Me.FilterListP.ResumeLayout(False)
        Me.pan_Modul.ResumeLayout(False)
        Me.pan_Modul.PerformLayout()
        CType(Me.fGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Blender, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Blender.ResumeLayout(False)
        Me.InfoBox.ResumeLayout(False)
        Me.InfoProgressHG.ResumeLayout(False)
        CType(Me.InfoProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region


End Class

' Creates, sizes and places the receipt layout controls on the form: three small size boxes for
' header, body and footer, each with its label, and a preview column on the right. The preview
' column holds a multiline header text box, a seven-column details list for item lines and a
' multiline footer text box. All controls are created first, then set up while layout is
' suspended, then added to the form, and layout resumes once at the end.
Partial Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The attribute makes the debugger step over this routine instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub inicializarCupomVenda()
        ' Every control and column header is created before any property is set, because AddRange
        ' and Controls.Add further down refer to these instances.
        Me.lblTamanho = New System.Windows.Forms.Label()
        Me.Rodape = New System.Windows.Forms.Label()
        Me.lblCabeçalho = New System.Windows.Forms.Label()
        Me.txtCorpo = New System.Windows.Forms.TextBox()
        Me.txtCabecalho = New System.Windows.Forms.TextBox()
        Me.txtCabecalhoCupom = New System.Windows.Forms.TextBox()
        Me.lstConteudoCupom = New System.Windows.Forms.ListView()
        Me.ColunaItem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaCod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaDescricao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaObs = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaValorUnitario = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaQuantidade = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaValorTotal = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblRodape = New System.Windows.Forms.Label()
        Me.txtRodape = New System.Windows.Forms.TextBox()
        Me.txtRodapeCupom = New System.Windows.Forms.TextBox()
        ' Layout stays suspended until ResumeLayout at the end, so the many property changes below
        ' cause no repeated layout passes.
        Me.SuspendLayout
        '
        'lblTamanho
        '
        Me.lblTamanho.AutoSize = true
        Me.lblTamanho.Location = New System.Drawing.Point(508, 84)
        Me.lblTamanho.Name = "lblTamanho"
        Me.lblTamanho.Size = New System.Drawing.Size(58, 13)
        Me.lblTamanho.TabIndex = 1091
        Me.lblTamanho.Text = "Tamanho  "
        '
        'Rodape
        '
        Me.Rodape.AutoSize = true
        ' The label sits at y 372 and its text box at y 364. A 13-pixel label inside a 26-pixel
        ' box comes out near (26 - 13) / 2 = 6.5 pixels lower, which keeps the two roughly on one
        ' line.
        Me.Rodape.Location = New System.Drawing.Point(466, 372)
        Me.Rodape.Name = "Rodape"
        Me.Rodape.Size = New System.Drawing.Size(35, 13)
        Me.Rodape.TabIndex = 1090
        Me.Rodape.Text = "Corpo"
        '
        'lblCabeçalho
        '
        Me.lblCabeçalho.AutoSize = true
        Me.lblCabeçalho.Location = New System.Drawing.Point(466, 126)
        Me.lblCabeçalho.Name = "lblCabeçalho"
        Me.lblCabeçalho.Size = New System.Drawing.Size(58, 13)
        Me.lblCabeçalho.TabIndex = 1089
        Me.lblCabeçalho.Text = "Cabecalho"
        '
        'txtCorpo
        '
        Me.txtCorpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCorpo.Location = New System.Drawing.Point(537, 364)
        Me.txtCorpo.Name = "txtCorpo"
        Me.txtCorpo.Size = New System.Drawing.Size(71, 26)
        Me.txtCorpo.TabIndex = 1088
        '
        'txtCabecalho
        '
        Me.txtCabecalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCabecalho.Location = New System.Drawing.Point(537, 118)
        Me.txtCabecalho.Name = "txtCabecalho"
        Me.txtCabecalho.Size = New System.Drawing.Size(71, 26)
        Me.txtCabecalho.TabIndex = 1087
        '
        'txtCabecalhoCupom
        '
        Me.txtCabecalhoCupom.Location = New System.Drawing.Point(627, 84)
        ' Multiline is needed for the 96-pixel height to take effect; a single-line box would keep
        ' its font height.
        Me.txtCabecalhoCupom.Multiline = true
        Me.txtCabecalhoCupom.Name = "txtCabecalhoCupom"
        Me.txtCabecalhoCupom.Size = New System.Drawing.Size(368, 96)
        Me.txtCabecalhoCupom.TabIndex = 1086
        '
        'lstConteudoCupom
        '
        Me.lstConteudoCupom.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColunaItem, Me.ColunaCod, Me.ColunaDescricao, Me.ColunaObs, Me.ColunaValorUnitario, Me.ColunaQuantidade, Me.ColunaValorTotal})
        ' The small 6.75-point font is what lets the seven columns fit the narrow preview.
        Me.lstConteudoCupom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lstConteudoCupom.FullRowSelect = true
        ' The preview stack leaves 6-pixel gaps: the header box spans y 84 to 180, this list spans
        ' y 186 to 543 and the footer box spans y 549 to 645.
        Me.lstConteudoCupom.Location = New System.Drawing.Point(627, 186)
        Me.lstConteudoCupom.Name = "lstConteudoCupom"
        Me.lstConteudoCupom.Size = New System.Drawing.Size(368, 357)
        Me.lstConteudoCupom.TabIndex = 1085
        ' With TabStop off, tabbing skips the list, so focus moves only among the editable boxes.
        Me.lstConteudoCupom.TabStop = false
        Me.lstConteudoCupom.UseCompatibleStateImageBehavior = false
        ' Column headers only show in Details view; any other view would hide all seven columns.
        Me.lstConteudoCupom.View = System.Windows.Forms.View.Details
        '
        'ColunaItem
        '
        Me.ColunaItem.Text = "Item"
        Me.ColunaItem.Width = 35
        '
        'ColunaCod
        '
        Me.ColunaCod.Text = "Cód"
        ' Right alignment is used for the code and numeric columns, so digits line up by place
        ' value.
        Me.ColunaCod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaCod.Width = 35
        '
        'ColunaDescricao
        '
        Me.ColunaDescricao.Text = "Descrição"
        Me.ColunaDescricao.Width = 100
        '
        'ColunaObs
        '
        Me.ColunaObs.Text = "Obs"
        Me.ColunaObs.Width = 45
        '
        'ColunaValorUnitario
        '
        Me.ColunaValorUnitario.Text = "Vr Unit"
        Me.ColunaValorUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValorUnitario.Width = 45
        '
        'ColunaQuantidade
        '
        Me.ColunaQuantidade.Text = "Qtd"
        Me.ColunaQuantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaQuantidade.Width = 28
        '
        'ColunaValorTotal
        '
        Me.ColunaValorTotal.Text = "Vr Total"
        Me.ColunaValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValorTotal.Width = 45
        '
        'lblRodape
        '
        Me.lblRodape.AutoSize = true
        ' The footer label at y 589 is offset from txtRodape at y 581 the same way the header and
        ' body labels are offset from their boxes.
        Me.lblRodape.Location = New System.Drawing.Point(466, 589)
        Me.lblRodape.Name = "lblRodape"
        Me.lblRodape.Size = New System.Drawing.Size(45, 13)
        Me.lblRodape.TabIndex = 1094
        Me.lblRodape.Text = "Rodape"
        '
        'txtRodape
        '
        Me.txtRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRodape.Location = New System.Drawing.Point(537, 581)
        Me.txtRodape.Name = "txtRodape"
        Me.txtRodape.Size = New System.Drawing.Size(71, 26)
        Me.txtRodape.TabIndex = 1093
        '
        'txtRodapeCupom
        '
        Me.txtRodapeCupom.Location = New System.Drawing.Point(627, 549)
        Me.txtRodapeCupom.Multiline = true
        Me.txtRodapeCupom.Name = "txtRodapeCupom"
        Me.txtRodapeCupom.Size = New System.Drawing.Size(368, 96)
        Me.txtRodapeCupom.TabIndex = 1092
        '
        'FormCriarLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' The 1019 by 657 client area holds the footer box, which ends at y 645, and the preview
        ' column, which ends at x 995.
        Me.ClientSize = New System.Drawing.Size(1019, 657)
        ' Controls added earlier sit in front of those added later, which matters only where
        ' controls overlap.
        Me.Controls.Add(Me.lblRodape)
        Me.Controls.Add(Me.txtRodape)
        Me.Controls.Add(Me.txtRodapeCupom)
        Me.Controls.Add(Me.lblTamanho)
        Me.Controls.Add(Me.Rodape)
        Me.Controls.Add(Me.lblCabeçalho)
        Me.Controls.Add(Me.txtCorpo)
        Me.Controls.Add(Me.txtCabecalho)
        Me.Controls.Add(Me.txtCabecalhoCupom)
        Me.Controls.Add(Me.lstConteudoCupom)
        Me.Name = "FormCriarLayout"
        Me.Text = "FormCriarLayout"
        ' ResumeLayout(false) ends the suspension without a layout pass, then PerformLayout runs
        ' one pass for all the settings together.
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class

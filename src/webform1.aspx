<%@ Page Language="C#" AutoEventWireup="false" Inherits="PanelBuilder.PanelBuilder" %>
<%@ Register TagPrefix="iewc" Namespace="Microsoft.Web.UI.WebControls" Assembly="PanelBuilder" %>
<%@ Register TagPrefix="bellevia" Namespace="Bellevia.WebControls" Assembly="PanelBuilder" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Panel Builder</title>
</head>
<body>
<form id="BuilderForm" runat="server">
  <div>
    <asp:Image id="imgBellevia" runat="server" AlternateText="Bellevia" />
    <asp:Label id="lblHeader" runat="server" Text="Panel Builder" />
  </div>
  <div>
    <asp:ImageButton id="ibNewPanel" runat="server" AlternateText="New" />
    <asp:ImageButton id="ibOpenPanel" runat="server" AlternateText="Open" />
    <asp:ImageButton id="ibSavePanel" runat="server" AlternateText="Save" />
    <input type="text" id="BrowseText" runat="server" size="50" />
    <asp:Label id="lblConnStr" runat="server" Text="Connection String" />
    <asp:TextBox id="txtConnStr" runat="server" Columns="40" />
    PanelID <asp:TextBox id="txtPanelID" runat="server" Columns="10" />
    <asp:ImageButton id="ibOpenDB" runat="server" AlternateText="Open from DB" />
    <asp:ImageButton id="ibSaveDB" runat="server" AlternateText="Save to DB" />
  </div>
  <div>
    <asp:Label id="lblStatus" runat="server" />
    <asp:Label id="lblPanelModified" runat="server" Text="Modified" />
  </div>
  <table>
    <tr valign="top">
      <td>
        <asp:Image id="imgLblLeft1" runat="server" AlternateText="" />
        <asp:Label id="lblPanelTree" runat="server" Text="Panel Tree" />
        <div>
          <asp:ImageButton id="ibAddItem" runat="server" AlternateText="Add Item" />
          <asp:ImageButton id="ibDelete" runat="server" AlternateText="Delete" />
          <asp:ImageButton id="ibMoveUp" runat="server" AlternateText="Up" />
          <asp:ImageButton id="ibMoveDown" runat="server" AlternateText="Down" />
          <asp:ImageButton id="ibMoveLeft" runat="server" AlternateText="Left" />
          <asp:ImageButton id="ibMoveRight" runat="server" AlternateText="Right" />
        </div>
        <iewc:TreeView id="tv" runat="server">
          <iewc:TreeNode Text="Panel" />
        </iewc:TreeView>
        <asp:TextBox id="txtItemCount" runat="server" style="display:none" />
      </td>
      <td>
        <asp:Image id="imgLblLeft2" runat="server" AlternateText="" />
        <asp:Label id="lblPanelProperties" runat="server" Text="Properties" />
        <iewc:TabStrip id="ts" runat="server" TargetID="mp">
          <iewc:Tab Text="Panel" />
          <iewc:TabSeparator />
          <iewc:Tab Text="Group" />
          <iewc:TabSeparator />
          <iewc:Tab Text="Item" />
        </iewc:TabStrip>
        <iewc:MultiPage id="mp" runat="server">
          <iewc:PageView runat="server">
            <div>ScriptPath <asp:TextBox id="txtPanel_ScriptPath" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>ImagePath <asp:TextBox id="txtPanel_ImagePath" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>CssFile <asp:TextBox id="txtPanel_CssFile" runat="server" AutoPostBack="True" OnTextChanged="txtPanel_CssFile_OnTextChanged" /></div>
            <div>BaseURL <asp:TextBox id="txtPanel_BaseURL" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>TargetFrame <asp:TextBox id="txtPanel_TargetFrame" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>HighlightPath <asp:DropDownList id="ddlPanel_HighlightPath" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>PathFindingMethod <asp:DropDownList id="ddlPanel_PathFindingMethod" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>SelectedItemID <asp:TextBox id="txtPanel_SelectedItemID" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>AutoScrollHorizontal <asp:DropDownList id="ddlPanel_AutoScrollHorizontal" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>AutoScrollVertical <asp:DropDownList id="ddlPanel_AutoScrollVertical" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>AutoScrollTimeout <asp:TextBox id="txtPanel_AutoScrollTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>SmoothTimeout <asp:TextBox id="txtPanel_SmoothTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>SmoothIncrement <asp:TextBox id="txtPanel_SmoothIncrement" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>MultiGroupOpen <asp:DropDownList id="ddlPanel_MultiGroupOpen" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>GroupDrag <asp:DropDownList id="ddlPanel_GroupDrag" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>ClientPersistence <asp:DropDownList id="ddlPanel_ClientPersistence" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>AutoFillFrame <asp:DropDownList id="ddlPanel_AutoFillFrame" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>GroupSlip <asp:DropDownList id="ddlPanel_GroupSlip" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>GroupSlipTimeout <asp:TextBox id="txtPanel_GroupSlipTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupSlipIncrement <asp:TextBox id="txtPanel_GroupSlipIncrement" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>ShowHide <asp:DropDownList id="ddlPanel_ShowHide" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlPanel_ShowHide_OnSelectedIndexChanged" /></div>
            <asp:Panel id="pnlPanel_ShowHide" runat="server">
              <div>ShowHideOnClick <asp:DropDownList id="ddlPanel_ShowHideOnClick" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
              <div>ShowHidePosition <asp:DropDownList id="ddlPanel_ShowHidePosition" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
              <div>ShowTimeout <asp:TextBox id="txtPanel_ShowTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>HideTimeout <asp:TextBox id="txtPanel_HideTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>PanelSlip <asp:DropDownList id="ddlPanel_PanelSlip" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
              <div>PanelSlipTimeout <asp:TextBox id="txtPanel_PanelSlipTimeout" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>PanelSlipIncrement <asp:TextBox id="txtPanel_PanelSlipIncrement" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>PanelOverlay <asp:DropDownList id="ddlPanel_PanelOverlay" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
              <div>ShowHideItemCaption <asp:TextBox id="txtPanel_ShowHideItemCaption" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>ShowHideItemImage <asp:TextBox id="txtPanel_ShowHideItemImage" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>ShowHideItemImageOver <asp:TextBox id="txtPanel_ShowHideItemImageOver" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>ShowHideItemCssClass <asp:TextBox id="txtPanel_ShowHideItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>ShowHideItemOverCssClass <asp:TextBox id="txtPanel_ShowHideItemOverCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
              <div>ShowHideItemVerticalAlign <asp:DropDownList id="ddlPanel_ShowHideItemVerticalAlign" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            </asp:Panel>
            <div>PanelWidth <asp:TextBox id="txtPanel_PanelWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeight <asp:TextBox id="txtPanel_GroupHeight" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupSpacing <asp:TextBox id="txtPanel_GroupSpacing" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>SubgroupInitiallyOpen <asp:DropDownList id="ddlPanel_SubgroupInitiallyOpen" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>SubgroupIndentLeft <asp:TextBox id="txtPanel_SubgroupIndentLeft" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>PanelCssClass <asp:TextBox id="txtPanel_PanelCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderCssClass <asp:TextBox id="txtPanel_GroupHeaderCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderOpenCssClass <asp:TextBox id="txtPanel_GroupHeaderOpenCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderSelectCssClass <asp:TextBox id="txtPanel_GroupHeaderSelectCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DisabledGroupHeaderCssClass <asp:TextBox id="txtPanel_DisabledGroupHeaderCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderWidth <asp:TextBox id="txtPanel_GroupHeaderWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderHeight <asp:TextBox id="txtPanel_GroupHeaderHeight" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderLeftIcon <asp:TextBox id="txtPanel_GroupHeaderLeftIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderLeftIconOpen <asp:TextBox id="txtPanel_GroupHeaderLeftIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderLeftIconWidth <asp:TextBox id="txtPanel_GroupHeaderLeftIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderRightIcon <asp:TextBox id="txtPanel_GroupHeaderRightIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderRightIconOpen <asp:TextBox id="txtPanel_GroupHeaderRightIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>GroupHeaderRightIconWidth <asp:TextBox id="txtPanel_GroupHeaderRightIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultGroupCssClass <asp:TextBox id="txtPanel_DefaultGroupCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultDisabledItemCssClass <asp:TextBox id="txtPanel_DefaultDisabledItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultItemCssClass <asp:TextBox id="txtPanel_DefaultItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultItemOverCssClass <asp:TextBox id="txtPanel_DefaultItemOverCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultItemSelectCssClass <asp:TextBox id="txtPanel_DefaultItemSelectCssClass" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultItemApplyCaptionOnly <asp:DropDownList id="ddlPanel_DefaultItemApplyCaptionOnly" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>DefaultItemNowrap <asp:DropDownList id="ddlPanel_DefaultItemNowrap" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>DefaultItemAlign <asp:DropDownList id="ddlPanel_DefaultItemAlign" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>DefaultItemOver <asp:DropDownList id="ddlPanel_DefaultItemOver" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Panel_OnSelectedIndexChanged" /></div>
            <div>DefaultItemWidth <asp:TextBox id="txtPanel_DefaultItemWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultItemHeight <asp:TextBox id="txtPanel_DefaultItemHeight" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIcon <asp:TextBox id="txtPanel_DefaultLeftIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIconClosed <asp:TextBox id="txtPanel_DefaultLeftIconClosed" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIconOpen <asp:TextBox id="txtPanel_DefaultLeftIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIconOver <asp:TextBox id="txtPanel_DefaultLeftIconOver" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIconSelect <asp:TextBox id="txtPanel_DefaultLeftIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultLeftIconWidth <asp:TextBox id="txtPanel_DefaultLeftIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIcon <asp:TextBox id="txtPanel_DefaultRightIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIconClosed <asp:TextBox id="txtPanel_DefaultRightIconClosed" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIconOpen <asp:TextBox id="txtPanel_DefaultRightIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIconOver <asp:TextBox id="txtPanel_DefaultRightIconOver" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIconSelect <asp:TextBox id="txtPanel_DefaultRightIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultRightIconWidth <asp:TextBox id="txtPanel_DefaultRightIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultAboveIcon <asp:TextBox id="txtPanel_DefaultAboveIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultAboveIconOver <asp:TextBox id="txtPanel_DefaultAboveIconOver" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultAboveIconSelect <asp:TextBox id="txtPanel_DefaultAboveIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultAboveIconHeight <asp:TextBox id="txtPanel_DefaultAboveIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultBelowIcon <asp:TextBox id="txtPanel_DefaultBelowIcon" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultBelowIconOver <asp:TextBox id="txtPanel_DefaultBelowIconOver" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultBelowIconSelect <asp:TextBox id="txtPanel_DefaultBelowIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
            <div>DefaultBelowIconHeight <asp:TextBox id="txtPanel_DefaultBelowIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Panel_OnTextChanged" /></div>
          </iewc:PageView>
          <iewc:PageView runat="server">
            <div>Display <asp:DropDownList id="ddlGroup_Display" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>Filter <asp:DropDownList id="ddlGroup_Filter" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlGroup_Filter_OnSelectedIndexChanged" /></div>
            <asp:Panel id="pnlGroup_Filter_Transparent_" runat="server">
              <div>Filter_Transparent_Opacity <asp:TextBox id="txtGroup_Filter_Transparent_Opacity" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Filter_Rotation_" runat="server">
              <div>Filter_Rotation_Rotation <asp:DropDownList id="ddlGroup_Filter_Rotation_Rotation" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Filter_DropShadow_" runat="server">
              <div>Filter_DropShadow_Color <asp:TextBox id="txtGroup_Filter_DropShadow_Color" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Filter_DropShadow_OffsetX <asp:TextBox id="txtGroup_Filter_DropShadow_OffsetX" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Filter_DropShadow_OffsetY <asp:TextBox id="txtGroup_Filter_DropShadow_OffsetY" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Filter_Gradient_" runat="server">
              <div>Filter_Gradient_GradientType <asp:DropDownList id="ddlGroup_Filter_Gradient_GradientType" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Filter_Gradient_StartColor <asp:TextBox id="txtGroup_Filter_Gradient_StartColor" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Filter_Gradient_EndColor <asp:TextBox id="txtGroup_Filter_Gradient_EndColor" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Filter_Shadow_" runat="server">
              <div>Filter_Shadow_Direction <asp:TextBox id="txtGroup_Filter_Shadow_Direction" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Filter_Shadow_Color <asp:TextBox id="txtGroup_Filter_Shadow_Color" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Filter_Shadow_Strength <asp:TextBox id="txtGroup_Filter_Shadow_Strength" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <div>Transition <asp:DropDownList id="ddlGroup_Transition" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlGroup_Transition_OnSelectedIndexChanged" /></div>
            <asp:Panel id="pnlGroup_Transition_Fade_" runat="server">
              <div>Transition_Fade_Overlap <asp:TextBox id="txtGroup_Transition_Fade_Overlap" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Transition_GradientWipe_" runat="server">
              <div>Transition_GradientWipe_GradientSize <asp:TextBox id="txtGroup_Transition_GradientWipe_GradientSize" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Transition_GradientWipe_WipeStyle <asp:DropDownList id="ddlGroup_Transition_GradientWipe_WipeStyle" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Transition_GradientWipe_Motion <asp:DropDownList id="ddlGroup_Transition_GradientWipe_Motion" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Transition_Iris_" runat="server">
              <div>Transition_Iris_IrisStyle <asp:DropDownList id="ddlGroup_Transition_Iris_IrisStyle" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Transition_Iris_Motion <asp:DropDownList id="ddlGroup_Transition_Iris_Motion" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Transition_Pixelate_" runat="server">
              <div>Transition_Pixelate_MaxSquare <asp:TextBox id="txtGroup_Transition_Pixelate_MaxSquare" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Transition_RandomDissolve_" runat="server">
              <div>Transition_RandomDissolve_Duration <asp:TextBox id="txtGroup_Transition_RandomDissolve_Duration" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlGroup_Transition_Wheel_" runat="server">
              <div>Transition_Wheel_Spokes <asp:TextBox id="txtGroup_Transition_Wheel_Spokes" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <div>Marquee <asp:DropDownList id="ddlGroup_Marquee" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlGroup_Marquee_OnSelectedIndexChanged" /></div>
            <asp:Panel id="pnlGroup_Marquee" runat="server">
              <div>Marquee_Behavior <asp:DropDownList id="ddlGroup_Marquee_Behavior" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Marquee_Dir <asp:DropDownList id="ddlGroup_Marquee_Dir" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Marquee_Direction <asp:DropDownList id="ddlGroup_Marquee_Direction" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
              <div>Marquee_Loop <asp:TextBox id="txtGroup_Marquee_Loop" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_ScrollAmount <asp:TextBox id="txtGroup_Marquee_ScrollAmount" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_ScrollAmountOver <asp:TextBox id="txtGroup_Marquee_ScrollAmountOver" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_ScrollDelay <asp:TextBox id="txtGroup_Marquee_ScrollDelay" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_Hspace <asp:TextBox id="txtGroup_Marquee_Hspace" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_Vspace <asp:TextBox id="txtGroup_Marquee_Vspace" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_Width <asp:TextBox id="txtGroup_Marquee_Width" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_Height <asp:TextBox id="txtGroup_Marquee_Height" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
              <div>Marquee_CssClass <asp:TextBox id="txtGroup_Marquee_CssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            </asp:Panel>
            <div>HtmlContent <asp:TextBox id="txtGroup_HtmlContent" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>GroupHeight <asp:TextBox id="txtGroup_GroupHeight" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>HideScrollBars <asp:DropDownList id="ddlGroup_HideScrollBars" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>AdjustHeightOnItemClick <asp:DropDownList id="ddlGroup_AdjustHeightOnItemClick" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>GroupCssClass <asp:TextBox id="txtGroup_GroupCssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DisabledItemCssClass <asp:TextBox id="txtGroup_DisabledItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultItemCssClass <asp:TextBox id="txtGroup_DefaultItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultItemOverCssClass <asp:TextBox id="txtGroup_DefaultItemOverCssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultItemSelectCssClass <asp:TextBox id="txtGroup_DefaultItemSelectCssClass" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultItemApplyCaptionOnly <asp:DropDownList id="ddlGroup_DefaultItemApplyCaptionOnly" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>DefaultItemNowrap <asp:DropDownList id="ddlGroup_DefaultItemNowrap" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>DefaultItemAlign <asp:DropDownList id="ddlGroup_DefaultItemAlign" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>DefaultItemOver <asp:DropDownList id="ddlGroup_DefaultItemOver" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Group_OnSelectedIndexChanged" /></div>
            <div>DefaultItemWidth <asp:TextBox id="txtGroup_DefaultItemWidth" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultItemHeight <asp:TextBox id="txtGroup_DefaultItemHeight" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIcon <asp:TextBox id="txtGroup_DefaultLeftIcon" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIconClosed <asp:TextBox id="txtGroup_DefaultLeftIconClosed" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIconOpen <asp:TextBox id="txtGroup_DefaultLeftIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIconOver <asp:TextBox id="txtGroup_DefaultLeftIconOver" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIconSelect <asp:TextBox id="txtGroup_DefaultLeftIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultLeftIconWidth <asp:TextBox id="txtGroup_DefaultLeftIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultRightIcon <asp:TextBox id="txtGroup_DefaultRightIcon" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultRightIconOver <asp:TextBox id="txtGroup_DefaultRightIconOver" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultRightIconSelect <asp:TextBox id="txtGroup_DefaultRightIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultRightIconWidth <asp:TextBox id="txtGroup_DefaultRightIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultAboveIcon <asp:TextBox id="txtGroup_DefaultAboveIcon" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultAboveIconOver <asp:TextBox id="txtGroup_DefaultAboveIconOver" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultAboveIconSelect <asp:TextBox id="txtGroup_DefaultAboveIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultAboveIconHeight <asp:TextBox id="txtGroup_DefaultAboveIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultBelowIcon <asp:TextBox id="txtGroup_DefaultBelowIcon" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultBelowIconOver <asp:TextBox id="txtGroup_DefaultBelowIconOver" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultBelowIconSelect <asp:TextBox id="txtGroup_DefaultBelowIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
            <div>DefaultBelowIconHeight <asp:TextBox id="txtGroup_DefaultBelowIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Group_OnTextChanged" /></div>
          </iewc:PageView>
          <iewc:PageView runat="server">
            <div>Caption <asp:TextBox id="txtItem_Caption" runat="server" AutoPostBack="True" OnTextChanged="txtItem_Caption_OnTextChanged" /></div>
            <div>Type <asp:DropDownList id="ddlItem_Type" runat="server" AutoPostBack="True" OnSelectedIndexChanged="ddlItemType_OnSelectedIndexChanged" /></div>
            <asp:Panel id="pnlItem_Text1" runat="server">
              <div>HotKey <asp:TextBox id="txtItem_HotKey" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>ClientCall <asp:TextBox id="txtItem_ClientCall" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>PostBackValue <asp:TextBox id="txtItem_PostBackValue" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>URL <asp:TextBox id="txtItem_URL" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>Target <asp:TextBox id="txtItem_Target" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlItem_Text2" runat="server">
              <asp:Panel id="pnlItem_Subgroup" runat="server">
                <div>SubgroupInitiallyOpen <asp:DropDownList id="ddlItem_SubgroupInitiallyOpen" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
                <div>SubgroupIndentLeft <asp:TextBox id="txtItem_SubgroupIndentLeft" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_LeftIcon" runat="server">
                <div>LeftIcon <asp:TextBox id="txtItem_LeftIcon" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_LeftIconClosed" runat="server">
                <div>LeftIconClosed <asp:TextBox id="txtItem_LeftIconClosed" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_LeftIconOpen" runat="server">
                <div>LeftIconOpen <asp:TextBox id="txtItem_LeftIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_LeftIconOver" runat="server">
                <div>LeftIconOver <asp:TextBox id="txtItem_LeftIconOver" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_LeftIconSelect" runat="server">
                <div>LeftIconSelect <asp:TextBox id="txtItem_LeftIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_RightIcon" runat="server">
                <div>RightIcon <asp:TextBox id="txtItem_RightIcon" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_RightIconClosed" runat="server">
                <div>RightIconClosed <asp:TextBox id="txtItem_RightIconClosed" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_RightIconOpen" runat="server">
                <div>RightIconOpen <asp:TextBox id="txtItem_RightIconOpen" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_RightIconOver" runat="server">
                <div>RightIconOver <asp:TextBox id="txtItem_RightIconOver" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_RightIconSelect" runat="server">
                <div>RightIconSelect <asp:TextBox id="txtItem_RightIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_AboveBelowIcons" runat="server">
                <div>AboveIcon <asp:TextBox id="txtItem_AboveIcon" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>AboveIconOver <asp:TextBox id="txtItem_AboveIconOver" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>AboveIconSelect <asp:TextBox id="txtItem_AboveIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>AboveIconHeight <asp:TextBox id="txtItem_AboveIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>BelowIcon <asp:TextBox id="txtItem_BelowIcon" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>BelowIconOver <asp:TextBox id="txtItem_BelowIconOver" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>BelowIconSelect <asp:TextBox id="txtItem_BelowIconSelect" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
                <div>BelowIconHeight <asp:TextBox id="txtItem_BelowIconHeight" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <div>ItemApplyCaptionOnly <asp:DropDownList id="ddlItem_ItemApplyCaptionOnly" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
              <div>ItemNowrap <asp:DropDownList id="ddlItem_ItemNowrap" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
              <div>ItemAlign <asp:DropDownList id="ddlItem_ItemAlign" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
              <div>ItemOver <asp:DropDownList id="ddlItem_ItemOver" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
              <div>ItemWidth <asp:TextBox id="txtItem_ItemWidth" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>ItemHeight <asp:TextBox id="txtItem_ItemHeight" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>ItemToolTip <asp:TextBox id="txtItem_ItemToolTip" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <asp:Panel id="pnlItem_ItemStatus" runat="server">
                <div>ItemStatus <asp:TextBox id="txtItem_ItemStatus" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <div>LeftIconWidth <asp:TextBox id="txtItem_LeftIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>RightIconWidth <asp:TextBox id="txtItem_RightIconWidth" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>Enabled <asp:DropDownList id="ddlItem_Enabled" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlItem_Image" runat="server">
              <div>Image <asp:TextBox id="txtItem_Image" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <asp:Panel id="pnlItem_ImageOpen" runat="server">
                <div>ImageOpen <asp:TextBox id="txtItem_ImageOpen" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_ImageOver" runat="server">
                <div>ImageOver <asp:TextBox id="txtItem_ImageOver" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_ImageSelect" runat="server">
                <div>ImageSelect <asp:TextBox id="txtItem_ImageSelect" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <div>ImageToolTip <asp:TextBox id="txtItem_ImageToolTip" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>ImageWidth <asp:TextBox id="txtItem_ImageWidth" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <div>ImageHeight <asp:TextBox id="txtItem_ImageHeight" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlItem_ServerControl" runat="server">
              <div>ServerControlID <asp:TextBox id="txtItem_ServerControlID" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
            </asp:Panel>
            <asp:Panel id="pnlItem_ItemCss" runat="server">
              <div>ItemCssClass <asp:TextBox id="txtItem_ItemCssClass" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              <asp:Panel id="pnlItem_ItemOpenCssClass" runat="server">
                <div>ItemOpenCssClass <asp:TextBox id="txtItem_ItemOpenCssClass" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_ItemOverCssClass" runat="server">
                <div>ItemOverCssClass <asp:TextBox id="txtItem_ItemOverCssClass" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
              <asp:Panel id="pnlItem_ItemSelectCssClass" runat="server">
                <div>ItemSelectCssClass <asp:TextBox id="txtItem_ItemSelectCssClass" runat="server" AutoPostBack="True" OnTextChanged="Item_OnTextChanged" /></div>
              </asp:Panel>
            </asp:Panel>
            <div>Visible <asp:DropDownList id="ddlItem_Visible" runat="server" AutoPostBack="True" OnSelectedIndexChanged="Item_OnSelectedIndexChanged" /></div>
          </iewc:PageView>
        </iewc:MultiPage>
      </td>
      <td>
        <asp:Image id="imgLblLeft3" runat="server" AlternateText="" />
        <asp:Label id="lblPanelSource" runat="server" Text="Panel XML" />
        <div><asp:TextBox id="txtXml" runat="server" TextMode="MultiLine" Rows="12" Columns="60" /></div>
        <asp:Image id="imgLblLeft4" runat="server" AlternateText="" />
        <asp:Label id="lblPanelCss" runat="server" Text="Panel CSS" />
        <asp:ImageButton id="ibRefreshPanel" runat="server" AlternateText="Refresh Preview" />
        <div><asp:TextBox id="txtPanelCss" runat="server" TextMode="MultiLine" Rows="8" Columns="60" /></div>
        <asp:Image id="imgLblLeft5" runat="server" AlternateText="" />
        <asp:Label id="lblDHTMLPanel" runat="server" Text="Preview" />
        <bellevia:UltimatePanel id="up" runat="server" />
        <asp:Image id="imgLblLeft6" runat="server" AlternateText="" />
      </td>
    </tr>
  </table>
  <asp:Label id="lblCopyright" runat="server" />
</form>
</body>
</html>

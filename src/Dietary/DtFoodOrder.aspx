<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/Dietary/DtTabDeviceHome.master" Inherits="Dietary_DtFoodOrder" Title="" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <input type="hidden" id="hdnDietGroup" runat="server" />
</asp:Content>

<%@ Page MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="WebApplication1._Default" %>
<asp:Content runat="server" ContentPlaceHolderID="FeaturedContent">
    <h1>Welcome to the Car Club</h1>
</asp:Content>
<asp:Content runat="server" ContentPlaceHolderID="MainContent">
    <p>We are a club of people who love their cars. Show us yours: <a runat="server" href="~/carupload">upload your car</a>.</p>
</asp:Content>

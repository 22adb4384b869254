<%@ Page MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="confirmation.aspx.vb" Inherits="WebApplication1.confirmation" %>
<asp:Content runat="server" ContentPlaceHolderID="MainContent">
    <h1>Thank you</h1>
    <p>Your car has been added to the club's collection.</p>
    <asp:HyperLink runat="server" ID="HyperLink1" NavigateUrl="~/carupload">Upload another car</asp:HyperLink>
</asp:Content>

<%@ Application Codebehind="Global.asax.cs" Inherits="Milerel.Web.Site.MvcApplication" Language="C#" %>

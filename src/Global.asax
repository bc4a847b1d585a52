<%@ Application Language="C#" Inherits="MinoLix.Web.GlobalApplication" %>

<%@ Page Language="vb" %>
Signed in as <%= Session("username") %>

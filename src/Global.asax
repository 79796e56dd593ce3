<%@ Application Language="vb" Inherits="ASP.global_asax" ClassName="ASP.global_asax_mono" %>

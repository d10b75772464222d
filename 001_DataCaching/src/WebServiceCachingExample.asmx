<%@ WebService Language="C#" Class="DataCaching.WebServiceCachingExample" %>

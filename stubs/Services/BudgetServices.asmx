<%@ WebService Class="Services.BudgetServices" %>

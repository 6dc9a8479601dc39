' Builds LINQ expression trees: Compose feeds argument lambda bodies into another lambda through
' an Invoke node, keeping the result a tree rather than a compiled delegate.
Imports System.Linq.Expressions
Imports System.Runtime.CompilerServices

Namespace Util
Public Module ExpressionUtil
  <Extension()>
  Function Compose(Of T, U, R)(ByVal source As Expression(Of Func(Of U, R)), ByVal arg As Expression(Of Func(Of T, U))) As Expression(Of Func(Of T, R))
    ' For source u => u.Length and arg t => t.Name the result is t => Invoke(source, t.Name).
    Return Expression.Lambda(Of Func(Of T, R))(Expression.Invoke(source, arg.Body), arg.Parameters(0))
  End Function

  <Extension()>
  Function Compose(ByVal source As LambdaExpression, ByVal ParamArray args As LambdaExpression()) As LambdaExpression
    Return Expression.Lambda(Expression.Invoke(source, (From arg In args Select arg.Body).ToArray), args.SelectMany(Function(arg) arg.Parameters).ToArray)
  End Function

  <Extension()>
  Function Lambda(Of TDelegate)(ByVal source As Expression(Of TDelegate)) As Expression(Of TDelegate)
    Return source
  End Function

  <Extension()>
  Function Lambda(Of TDelegate)(ByVal source As LambdaExpression) As Expression(Of TDelegate)
    ' Throws InvalidCastException unless the lambda's runtime type is Expression(Of TDelegate).
    Return DirectCast(source, Expression(Of TDelegate))
  End Function
End Module
End Namespace

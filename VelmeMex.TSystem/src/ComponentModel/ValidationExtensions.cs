/*
 * Appends one ValidationResult to a sequence of results through a lazy Concat, leaving the source
 * sequence unchanged so calls can be chained.
 */
using System.Collections.Generic;
using System.Linq;
using VelmeMex.TSystem.ComponentModel.Validations;

namespace VelmeMex.TSystem.ComponentModel
{
    public static class ValidationExtensions
    {
        public static IEnumerable<ValidationResult> With(this IEnumerable<ValidationResult> items, ValidationResult validation)
        {
            return items.Concat(new List<ValidationResult>() {validation});
        }
    }
}

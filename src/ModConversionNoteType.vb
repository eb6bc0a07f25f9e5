''' <summary>
''' Gives each kind of conversion note a fixed Integer code through one public enum, and the module
''' holds nothing else. Because the enum sits inside a module, it can be named without the module
''' prefix wherever its namespace is in scope.
''' </summary>
Public Module ModConversionNoteType

    ''' <summary>
    ''' Numbers are explicit and not contiguous: 1 to 6, 27, 66 and 68 are absent. Give a new member
    ''' its own number and leave existing numbers unchanged.
    ''' </summary>
    Public Enum ConversionNoteType
        ''' <summary>
        ''' The underlying type is Integer by default, so a cast keeps any number. For example,
        ''' CType(29, ConversionNoteType) gives Forced_conversion_to_integer, while CType(27,
        ''' ConversionNoteType) gives a value whose ToString is just "27".
        ''' </summary>
        Missing_assembly_reference_added_for_base_class = 7
        Missing_assembly_reference_added_for_type = 8
        Type_converted_for_operator = 9
        this_removed = 10
        Type_explicitly_converted = 11
        Forced_type_conversion = 12
        ''' <summary>
        ''' These three visibility notes take the consecutive codes 13, 14 and 15, one each for
        ''' types, fields and properties.
        ''' </summary>
        Changed_type_visibility = 13
        Changed_field_type_visibility = 14
        Changed_property_type_visibility = 15
        Negative_value_enclosed_in_parenthesis = 16
        Duplicate_definition_deleted = 17
        Ambiguous_reference__best_guess_taken = 18
        Duplicate_using_directive_deleted = 19
        Invalid_modifier_removed = 20
        New_added = 21
        New_removed = 22
        Override_added = 23
        Ambiguous_call__best_guess_taken = 24
        Local_variable_definition_deleted = 25
        Const_keyword_removed = 26
        ''' <summary>
        ''' 27 is skipped; numbering continues at 28.
        ''' </summary>
        Using_directive_referring_to_class_commented_out = 28
        Forced_conversion_to_integer = 29
        Case_block_commented_out = 30
        Catch_block_commented_out = 31
        Return_inserted = 32
        Unreachable_code_commented_out = 33
        Break_inserted = 34
        Unreferenced_label_commented_out = 35
        ''' <summary>
        ''' The matching field case is Field_assigned_default_value at 51, so related members do not
        ''' share a numeric range.
        ''' </summary>
        Local_variable_assigned_default_value = 36
        Unreferenced_variable_commented_out = 37
        Unused_private_field_commented_out = 38
        Instance_reference_changed_to_static = 39
        Struct_changed_to_class = 40
        Assignment_commented_out = 41
        Unchecked_syntax_used = 42
        Destuctor_call_commented_out = 43
        Term_qualified_with_deleted_using_name = 44
        Finalize_call_commented_out = 45
        Left_side_casted = 46
        Right_side_casted = 47
        Expression_changed_to_reference_type = 48
        Attribute_removed = 49
        New_protected_member_changed_to_public = 50
        Field_assigned_default_value = 51
        Attribute_modifier_changed = 52
        Override_of_GetHashCode_added = 53
        In_attribute_added = 54
        Suffix_added_to_double_literal = 55
        Argument_explicitly_converted = 56
        Case_added = 57
        Invoke_removed = 58
        ''' <summary>
        ''' These five CLSCompliant members hold the consecutive codes 59 to 63 and differ only in
        ''' which type received the attribute.
        ''' </summary>
        CLSCompliant_false_added_to_argument_type = 59
        CLSCompliant_false_added_to_return_type = 60
        CLSCompliant_false_added_to_variable_type = 61
        CLSCompliant_false_added_to_property_type = 62
        CLSCompliant_false_added_to_base_type = 63
        Unused_private_field_changed_to_protected = 64
        Temp_variable_created_for_ref_or_out_argument = 65
        ''' <summary>
        ''' 66 is skipped here, and 68 is skipped before the next member.
        ''' </summary>
        Duplicate_empty_catch_block_commented_out = 67
        Interface_implementation_method_name_changed = 69
        ''' <summary>
        ''' At 70, this member carries the highest code, so the defined values run from 7 to 70 with
        ''' gaps.
        ''' </summary>
        Non_static_class_initializer_commented_out = 70
    End Enum

End Module

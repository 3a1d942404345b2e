require_relative 'greeting'
puts Greeting.new('Rails').text
